''' <summary>
''' Holds the settings objects the forms edit and the SQL helpers built on them. conn takes KontAyar
''' when Kontrol is True, else ErpAyar, whose class inherits the four connection fields, and joins
''' them into a connection string with a 600-second connect timeout. GDTable and Sorgu skip any
''' connection whose DataSource is empty; otherwise they open it, run the SQL and close it in
''' Finally. A failure is written through HataSys to standard error and is not rethrown: GDTable
''' returns Nothing, GDRow returns Nothing both then and for zero rows, and Sorgu just returns.
''' Sorgu_Ozel only forwards to Sorgu.
''' </summary>
Module mdlGenel
    Public Class KontrolAyarlari
        Public Sunucu As String = ""
        Public Veritabani As String = ""
        Public Kullanici As String = ""
        Public Parola As String = ""
    End Class
    Public Class ErpAyarlari
        Inherits KontrolAyarlari
        Public FisTipi As String = ""
        Public KasaKodu As String = ""
        Public FaturaTipi As String = ""
        Public eFaturaTipi As String = ""
        Public eArsivmi As Boolean = False
        Public IskontoGorunmesin As Boolean = False
        Public FisLimit As Decimal = 0
    End Class
    Public Class GenelAyarlar
        Public VergiNo As String = ""
        Public OKCSeriNo As String = ""
        Public WindowsBaslangic As Boolean = False
    End Class
    Public Class FisUrunBilgileri
        Public KodVarmi As Boolean = False
        Public AciklamaVarmi As Boolean = False
        Public SinifVarmi As Boolean = False
        Public StokSinifi As String = ""
    End Class

    Public KontAyar As New KontrolAyarlari
    Public ErpAyar As New ErpAyarlari
    Public GenAyar As New GenelAyarlar
    Public FisUrunBilg As New FisUrunBilgileri
    Public Yazici As String = ""

    Public Function conn(ByVal Kontrol As Boolean) As SqlClient.SqlConnection
        Dim a As KontrolAyarlari = If(Kontrol, KontAyar, ErpAyar)
        Return New SqlClient.SqlConnection("Server=" + a.Sunucu + ";Database=" + a.Veritabani + ";User Id=" + a.Kullanici + ";Password=" + a.Parola + ";Connect Timeout=600;")
    End Function

    Public Function GDTable(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection) As DataTable
        If cnn.DataSource = "" Then Return Nothing
        Dim dt As New DataTable
        Try
            cnn.Open()
            Using da As New SqlClient.SqlDataAdapter(sql, cnn)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(HataSys(ex))
            dt = Nothing
        Finally
            cnn.Close()
        End Try
        Return dt
    End Function

    Public Function GDRow(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection) As DataRow
        Dim dt As DataTable = GDTable(sql, cnn)
        If IsNothing(dt) OrElse dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    Public Sub Sorgu(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection)
        If cnn.DataSource = "" Then Return
        Try
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(HataSys(ex))
        Finally
            cnn.Close()
        End Try
    End Sub

    Public Sub Sorgu_Ozel(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection)
        Sorgu(sql, cnn)
    End Sub

    Public Function HataSys(ByVal ex As Exception) As String
        Return "Hata : " & ex.Message
    End Function
End Module
