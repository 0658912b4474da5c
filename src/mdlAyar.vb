Imports System.Xml
''' <summary>
''' Shared helpers that keep the settings in ayarlar\config.xml in step with the shared structures
''' in mdlGenel, check the server for a newer version, register the fiscal device against the
''' control database, create the database objects the program needs, and add or remove the Windows
''' logon start entry.
''' </summary>
Public Class mdlAyar
    ''' <summary>
    ''' Base URL for Dosya_indir and Version_Kontrol; each adds "/" and a file name, so
    ''' "Version.info" is fetched from WebPath + "/Version.info".
    ''' </summary>
    Public Shared WebPath As String = "https://napp.example/quasaFen"
    ''' <summary>
    ''' Downloads the file of the given name from WebPath into the application's startup folder
    ''' under the same name, and WebClient overwrites any existing copy; returns True on success,
    ''' while web and URI-format errors show a message and return False, and any other exception
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function Dosya_indir(ByVal HedefDosya As String) As Boolean
        ' Lets pending UI messages run before the blocking download starts.
        Application.DoEvents()
        Dosya_indir = False
        Try
            Dim wb As New Net.WebClient
            wb.DownloadFile(WebPath + "/" + HedefDosya, Application.StartupPath & "\" & HedefDosya)
            Return True
        Catch wex As Net.WebException
            MessageBox.Show(wex.Message, "Info")
            Return False
        Catch wexx As UriFormatException
            MessageBox.Show(wexx.Message, "Info")
            Return False
        End Try
        
    End Function
    ''' <summary>
    ''' Returns True only when the active device serial equals the configured one and that serial is
    ''' already registered in Terminal_okc for the company's tax number, or can be registered now
    ''' because the company's device quota is not yet used up; each refusal shows a message saying
    ''' the program will close.
    ''' </summary>
    Public Shared Function OKCKayitKontrol(okcSeriNo As String) As Boolean
        Dim fReturn As Boolean = False
        ' An empty argument means the serial is read from the device through FormTray.dll; if that
        ' call throws, False is returned without a message.
        If okcSeriNo = "" Then
            Try
                okcSeriNo = FormTray.dll.getFactoryNumber
            Catch ex As Exception
                Return fReturn
            End Try
        End If
        ' Only the configured serial is upper-cased here, so a serial passed in as "ab12" does not
        ' match a configured "AB12".
        If okcSeriNo = UCase(mdlGenel.GenAyar.OKCSeriNo) Then
            Dim cnn As New SqlClient.SqlConnection
            ' KontAyar is filled by ConfigOku from the Kontrol section, so ConfigOku must have run
            ' before this check; the connect timeout is 600 seconds.
            cnn.ConnectionString = "Server=" + mdlGenel.KontAyar.Sunucu + ";Database=" + mdlGenel.KontAyar.Veritabani + ";User Id=" + mdlGenel.KontAyar.Kullanici + ";Password=" + mdlGenel.KontAyar.Parola + ";Connect Timeout=600;"
            ' Quotes are doubled so the values stay inside their SQL string literals; the code
            ' treats a result of Nothing as "this serial is not yet registered for this tax
            ' number".
            Dim dr = mdlGenel.GDRow("select * from Terminal_okc where VergiNo='" & Replace(mdlGenel.GenAyar.VergiNo, "'", "''") & "' and OKCSeriNo = '" & Replace(mdlGenel.GenAyar.OKCSeriNo, "'", "''") & "'", cnn)
            ' Reads the company row together with OkcSay, the number of devices already registered
            ' under the same tax number.
            Dim drF = mdlGenel.GDRow("select *,(select count(OKCSeriNo) from Terminal_okc where VergiNo=Firmalar.VergiNo) as OkcSay from Firmalar where VergiNo='" & Replace(mdlGenel.GenAyar.VergiNo, "'", "''") & "'", cnn)
            If Not IsNothing(drF) Then
                If IsNothing(dr) Then
                    ' OKCSayisi is the allowed count: with OKCSayisi 3 and OkcSay 2 the device is
                    ' inserted and True returned, while with OkcSay 3 the message is shown and
                    ' False returned.
                    If drF("OkcSay") < drF("OKCSayisi") Then
                        ' The insert relies on the column order of Terminal_okc: tax number,
                        ' serial, the server's current time, then this computer's name.
                        mdlGenel.Sorgu("insert into Terminal_okc values('" & Replace(mdlGenel.GenAyar.VergiNo, "'", "''") & "','" & Replace(mdlGenel.GenAyar.OKCSeriNo, "'", "''") & "',getdate(),'" & Replace(My.Computer.Name, "'", "''") & "')", cnn)
                        fReturn = True
                    Else
                        MsgBox("ÖKC Kayıt Sayısı Aşılmıştır. Program Kapatılacaktır.")
                        fReturn = False
                    End If
                    Return fReturn
                Else
                    ' An existing registration is accepted without checking the quota again.
                    fReturn = True
                    Return fReturn
                End If
            Else
                MsgBox("Firma Kaydı Bulunmadı. Program Kapatılacaktır.")
                fReturn = False
                Return fReturn
            End If
        Else
            MsgBox("Kayıtlı ÖKC ile aktif ÖKC aynı değil program kapatılacaktır.")
            fReturn = False
            Return fReturn
        End If
    End Function
    ''' <summary>
    ''' Returns True when the server's Version.info holds a newer version than the local
    ''' Version.info, or when the server answered but no local version could be read; if the
    ''' download fails the result is False.
    ''' </summary>
    Public Shared Function Version_Kontrol() As Boolean
        Version_Kontrol = False
        Dim wb As New Net.WebClient
        Dim eskiVersionlar, YeniVersionlar As String
        eskiVersionlar = ""
        YeniVersionlar = ""
        Try
            ' The download runs first, so a failed download leaves YeniVersionlar empty and skips
            ' the local read, while a missing local file throws after the download and leaves
            ' eskiVersionlar empty.
            YeniVersionlar = wb.DownloadString(WebPath + "/Version.info")
            FileOpen(1, Application.StartupPath & "\Version.info", OpenMode.Input)
            Input(1, eskiVersionlar)
            FileClose(1)
        Catch ex As Exception
            ' Releases file number 1 even when opening or reading failed, so later calls can open
            ' it again.
            FileClose(1)
        End Try
        ' Version compares component by component as numbers, so "1.10" counts as newer than
        ' "1.9", unlike a plain string comparison; text that Version cannot parse throws here,
        ' outside the Try.
        If YeniVersionlar <> "" AndAlso (eskiVersionlar = "" OrElse New Version(YeniVersionlar) > New Version(eskiVersionlar)) Then
            Version_Kontrol = True
        End If
    End Function
    ''' <summary>
    ''' Loads config.xml into the shared structures and then writes it back through ConfigOlustur,
    ''' which creates it first when missing; the rewrite turns an old "dbassword" element into
    ''' "dbpassword" and adds elements missing from the file using the current values.
    ''' </summary>
    Public Shared Sub ConfigOku()
        If Not My.Computer.FileSystem.FileExists(Application.StartupPath + "\ayarlar\config.xml") Then
            ConfigOlustur()
        End If
        Dim xdoc As New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched.
        xdoc.XmlResolver = Nothing
        xdoc.Load(Application.StartupPath + "\ayarlar\config.xml")

        ' LastChild is expected to be the Root element, because ConfigOlustur writes the XML
        ' declaration as the first node and Root after it.
        For Each node As XmlNode In xdoc.LastChild.ChildNodes
            Select Case node.Name
                Case "Kontrol"
                    ' The four Kontrol values are taken by position, not by element name, so their
                    ' order must stay Kontrol1 to Kontrol4 as ConfigOlustur writes them.
                    mdlGenel.KontAyar.Sunucu = Crypto.Decrypt(node.ChildNodes(0).InnerText, "CONFIG_ENCRYPTION_KEY")
                    mdlGenel.KontAyar.Veritabani = Crypto.Decrypt(node.ChildNodes(1).InnerText, "CONFIG_ENCRYPTION_KEY")
                    mdlGenel.KontAyar.Kullanici = Crypto.Decrypt(node.ChildNodes(2).InnerText, "CONFIG_ENCRYPTION_KEY")
                    mdlGenel.KontAyar.Parola = Crypto.Decrypt(node.ChildNodes(3).InnerText, "CONFIG_ENCRYPTION_KEY")
                Case "Nebim"
                    For Each icNode As XmlNode In node.ChildNodes
                        Select Case icNode.Name
                            Case "Server"
                                mdlGenel.ErpAyar.Sunucu = icNode.InnerText
                            Case "Database"
                                mdlGenel.ErpAyar.Veritabani = icNode.InnerText
                            Case "dbuser"
                                ' Empty text is skipped so Decrypt is never given an empty string,
                                ' and the earlier value is kept.
                                If icNode.InnerText <> "" Then mdlGenel.ErpAyar.Kullanici = Crypto.Decrypt(icNode.InnerText, "CONFIG_ENCRYPTION_KEY")
                            ' Both element names fill the ERP password; if both appear, the one
                            ' later in the file wins.
                            Case "dbassword"
                                If icNode.InnerText <> "" Then mdlGenel.ErpAyar.Parola = Crypto.Decrypt(icNode.InnerText, "CONFIG_ENCRYPTION_KEY")
                            Case "dbpassword"
                                If icNode.InnerText <> "" Then mdlGenel.ErpAyar.Parola = Crypto.Decrypt(icNode.InnerText, "CONFIG_ENCRYPTION_KEY")
                            Case "FisTipi"
                                mdlGenel.ErpAyar.FisTipi = icNode.InnerText
                            Case "Kasa"
                                mdlGenel.ErpAyar.KasaKodu = icNode.InnerText
                            Case "FaturaTipi"
                                mdlGenel.ErpAyar.FaturaTipi = icNode.InnerText
                            Case "eArsivmi"
                                ' CBool reads the "true"/"false" text that XmlWriter.WriteValue
                                ' produces for a Boolean, and empty text throws
                                ' InvalidCastException.
                                mdlGenel.ErpAyar.eArsivmi = CBool(icNode.InnerText)
                            Case "IskontoGorunmesin"
                                mdlGenel.ErpAyar.IskontoGorunmesin = CBool(icNode.InnerText)
                            Case "eFaturaTipi"
                                mdlGenel.ErpAyar.eFaturaTipi = icNode.InnerText
                            Case "Yazici"
                                mdlGenel.Yazici = icNode.InnerText
                            Case "FisLimit"
                                mdlGenel.ErpAyar.FisLimit = icNode.InnerText
                        End Select
                    Next
                Case "SatirAyarlari"
                    For Each icNode As XmlNode In node.ChildNodes
                        Select Case icNode.Name
                            Case "KodVarmi"
                                mdlGenel.FisUrunBilg.KodVarmi = CBool(icNode.InnerText)
                            Case "AciklamaVarmi"
                                mdlGenel.FisUrunBilg.AciklamaVarmi = CBool(icNode.InnerText)
                            Case "SinifVarmi"
                                mdlGenel.FisUrunBilg.SinifVarmi = CBool(icNode.InnerText)
                            Case "StokSinifi"
                                mdlGenel.FisUrunBilg.StokSinifi = icNode.InnerText
                        End Select
                    Next
                Case "GenelAyar"
                    For Each icNode As XmlNode In node.ChildNodes
                        Select Case icNode.Name
                            ' The element FirmaVeriNo holds the tax number; the name must match
                            ' the one written in ConfigOlustur.
                            Case "FirmaVeriNo"
                                mdlGenel.GenAyar.VergiNo = icNode.InnerText
                            Case "OKCSeriNo"
                                mdlGenel.GenAyar.OKCSeriNo = icNode.InnerText
                            Case "WindowsBaslangic"
                                mdlGenel.GenAyar.WindowsBaslangic = CBool(icNode.InnerText)
                        End Select
                    Next

            End Select

        Next
        xdoc = Nothing
        ' Writes the loaded values back, also filling empty control database fields with their
        ' built-in defaults.
        ConfigOlustur()
    End Sub
    ''' <summary>
    ''' Overwrites config.xml with the current contents of KontAyar, ErpAyar, GenAyar, FisUrunBilg
    ''' and Yazici; the element names and their order must stay as ConfigOku reads them, most of all
    ''' the four Kontrol children, which are read by position.
    ''' </summary>
    Public Shared Sub ConfigOlustur()
        If Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath + "\ayarlar") Then
            My.Computer.FileSystem.CreateDirectory(Application.StartupPath + "\ayarlar")
        End If

        ' Built-in encrypted defaults are used only for empty fields, so values already loaded
        ' from the file take precedence.
        If mdlGenel.KontAyar.Sunucu = "" Then mdlGenel.KontAyar.Sunucu = Crypto.Decrypt("oqsXCKqyVwRVWukxWRv0yQ==", "CONFIG_ENCRYPTION_KEY")
        If mdlGenel.KontAyar.Veritabani = "" Then mdlGenel.KontAyar.Veritabani = Crypto.Decrypt("xhUd932OyZatEqgt3cyrLQ==", "CONFIG_ENCRYPTION_KEY")
        If mdlGenel.KontAyar.Kullanici = "" Then mdlGenel.KontAyar.Kullanici = Crypto.Decrypt("mepjvXu9ClrREEpmvg+Qeg==", "CONFIG_ENCRYPTION_KEY")
        If mdlGenel.KontAyar.Parola = "" Then mdlGenel.KontAyar.Parola = Crypto.Decrypt("k+LxrhdeU7P8C9vv4FZPXw==", "CONFIG_ENCRYPTION_KEY")

        ' XmlWriter.Create replaces any existing file, and Using disposes the writer even if a
        ' write throws.
        Using write As XmlWriter = XmlWriter.Create(Application.StartupPath & "\ayarlar\config.xml")

            write.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

            write.WriteStartElement("Root")
            write.WriteStartElement("Kontrol")

            write.WriteStartElement("Kontrol1")
            ' Control database values and the ERP user and password are stored encrypted; the ERP
            ' server, database and the other settings are written as plain text.
            write.WriteValue(Crypto.Encrypt(mdlGenel.KontAyar.Sunucu, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteStartElement("Kontrol2")
            write.WriteValue(Crypto.Encrypt(mdlGenel.KontAyar.Veritabani, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteStartElement("Kontrol3")
            write.WriteValue(Crypto.Encrypt(mdlGenel.KontAyar.Kullanici, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteStartElement("Kontrol4")
            write.WriteValue(Crypto.Encrypt(mdlGenel.KontAyar.Parola, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteEndElement()

            write.WriteStartElement("Nebim")

            write.WriteStartElement("Server")
            write.WriteValue(mdlGenel.ErpAyar.Sunucu)
            write.WriteEndElement()

            write.WriteStartElement("Database")
            write.WriteValue(mdlGenel.ErpAyar.Veritabani)
            write.WriteEndElement()

            write.WriteStartElement("dbuser")
            write.WriteValue(Crypto.Encrypt(mdlGenel.ErpAyar.Kullanici, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteStartElement("dbpassword")
            write.WriteValue(Crypto.Encrypt(mdlGenel.ErpAyar.Parola, "CONFIG_ENCRYPTION_KEY"))
            write.WriteEndElement()

            write.WriteStartElement("FisTipi")
            write.WriteValue(mdlGenel.ErpAyar.FisTipi)
            write.WriteEndElement()

            write.WriteStartElement("Kasa")
            write.WriteValue(mdlGenel.ErpAyar.KasaKodu)
            write.WriteEndElement()

            write.WriteStartElement("FaturaTipi")
            write.WriteValue(mdlGenel.ErpAyar.FaturaTipi)
            write.WriteEndElement()

            write.WriteStartElement("eFaturaTipi")
            write.WriteValue(mdlGenel.ErpAyar.eFaturaTipi)
            write.WriteEndElement()

            write.WriteStartElement("eArsivmi")
            ' WriteValue on a Boolean writes "true" or "false", which CBool in ConfigOku reads
            ' back.
            write.WriteValue(mdlGenel.ErpAyar.eArsivmi)
            write.WriteEndElement()

            write.WriteStartElement("IskontoGorunmesin")
            write.WriteValue(mdlGenel.ErpAyar.IskontoGorunmesin)
            write.WriteEndElement()

            write.WriteStartElement("Yazici")
            write.WriteValue(mdlGenel.Yazici)
            write.WriteEndElement()

            write.WriteStartElement("FisLimit")
            write.WriteValue(mdlGenel.ErpAyar.FisLimit)
            write.WriteEndElement()

            write.WriteEndElement()

            write.WriteStartElement("GenelAyar")

            write.WriteStartElement("FirmaVeriNo")
            write.WriteValue(mdlGenel.GenAyar.VergiNo)
            write.WriteEndElement()

            write.WriteStartElement("OKCSeriNo")
            write.WriteValue(mdlGenel.GenAyar.OKCSeriNo)
            write.WriteEndElement()

            write.WriteStartElement("WindowsBaslangic")
            write.WriteValue(mdlGenel.GenAyar.WindowsBaslangic)
            write.WriteEndElement()

            write.WriteEndElement()

            write.WriteStartElement("SatirAyarlari")

            write.WriteStartElement("KodVarmi")
            write.WriteValue(mdlGenel.FisUrunBilg.KodVarmi)
            write.WriteEndElement()

            write.WriteStartElement("AciklamaVarmi")
            write.WriteValue(mdlGenel.FisUrunBilg.AciklamaVarmi)
            write.WriteEndElement()

            write.WriteStartElement("SinifVarmi")
            write.WriteValue(mdlGenel.FisUrunBilg.SinifVarmi)
            write.WriteEndElement()

            write.WriteStartElement("StokSinifi")
            write.WriteValue(mdlGenel.FisUrunBilg.StokSinifi)
            write.WriteEndElement()

            write.WriteEndElement()

            write.WriteEndDocument()

            write.Flush()
            write.Close()

        End Using
    End Sub
    ''' <summary>
    ''' Makes sure the ERP database reached through mdlGenel.conn(False) has the belvonix_okc_Kayit
    ''' table, the okc_tespit trigger and the belvonix_okc_KKOdeme table; each is created only when
    ''' missing, so calling this again changes nothing.
    ''' </summary>
    Public Shared Sub Tablo_Olustur()
        Dim dr = mdlGenel.GDRow("SELECT count(*) FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[belvonix_okc_Kayit]') AND type in (N'U')", mdlGenel.conn(False))
        ' The first column is the count from sys.objects, and 0 means the table does not exist
        ' yet.
        If dr(0) = 0 Then
            mdlGenel.Sorgu_Ozel("CREATE TABLE [dbo].[belvonix_okc_Kayit]( " & vbCr & " 	[uniq_num] [nvarchar](50) NOT NULL," & vbCr & "	[alisverisID] [char](20) NOT NULL," & vbCr & "	[KasaKodu] [numeric](4, 0) NULL," & vbCr & "	[Durum] [bit] NULL," & vbCr & "	[SeriNo] [nvarchar](50) NULL," & vbCr & "	[ZRepNo] [numeric](18, 0) NULL," & vbCr & "	[FisNo] [numeric](18, 0) NULL," & vbCr & "	[Tamamlandi] [bit] NOT NULL," & vbCr & "	[EkuNo] [numeric](18, 0) NULL," & vbCr & " [HareketTipi] [nvarchar](50) NULL" & vbCr & ") ON [PRIMARY]", mdlGenel.conn(False))
        End If
        dr = Nothing
        dr = mdlGenel.GDRow("SELECT count(*) FROM sys.triggers WHERE object_id = OBJECT_ID(N'[dbo].[okc_tespit]')", mdlGenel.conn(False))

        If dr(0) = 0 Then
            ' CREATE TRIGGER must be the only statement in its batch, so its existence is checked
            ' in a separate query instead of with IF NOT EXISTS; afterwards every row inserted
            ' into tbAlisVeris with lMalBedeli above 0 adds a pending belvonix_okc_Kayit row with
            ' an empty uniq_num and Durum and Tamamlandi set to 0, and a row with lMalBedeli 0
            ' adds nothing.
            mdlGenel.Sorgu_Ozel("CREATE TRIGGER [dbo].[okc_tespit] " & vbCr & _
                "   ON  [dbo].[tbAlisVeris] " & vbCr & _
                "   AFTER insert " & vbCr & _
                " AS " & vbCr & _
                " BEGIN " & vbCr & _
                " insert into belvonix_okc_kayit " & vbCr & _
                " select '',nAlisVerisID,nKasaNo,0,null,null,null,0,null,sHareketTipi from inserted where lMalBedeli>0 " & vbCr & _
                " SET NOCOUNT ON;" & vbCr & _
                " END ", mdlGenel.conn(False))
        End If
        dr = Nothing

        ' CREATE TABLE may sit inside an IF in one batch, so this existence check runs on the
        ' server in the same statement.
        mdlGenel.Sorgu(" IF  NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[belvonix_okc_KKOdeme]') AND type in (N'U')) " & _
                       " CREATE TABLE [dbo].[belvonix_okc_KKOdeme](  " & _
                       "	[nAlisverisID] [char](20) NOT NULL, " & _
                       "		[nOdemeID] [char](20) NOT NULL,  " & _
                       "	[BatchNo] [nvarchar](50) NULL, " & _
                       "	[isReceipt] [bit] NULL, " & _
                       "	[ReceiptData] [nvarchar](max) NULL, " & _
                       "	[TxnNo] [nvarchar](50) NULL, " & _
                       "	[BankID] [nvarchar](50) NULL, " & _
                       "	[BankRefNo] [nvarchar](50) NULL, " & _
                       "	[Pan] [nvarchar](50) NULL, " & _
                       "	[DiscountApplied] [bit] NULL, " & _
                       "	[SwipeMode] [nvarchar](50) NULL, " & _
                       "	[SequenceNumber] [nvarchar](50) NULL, " & _
                       "	[Instalment] [numeric](18, 0) NULL, " & _
                       "	[isOnline] [bit] NULL, " & _
                       "	[Bank_Error] [nvarchar](max) NULL " & _
                       ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]", mdlGenel.conn(False))

    End Sub
    ''' <summary>
    ''' Writes a value named after Application.ProductName, holding the executable path, under the
    ''' current user's Run key, so Windows starts the program when that user logs on.
    ''' </summary>
    Public Shared Sub addcurrentkey(ByVal name As String, ByVal path As String)
        Dim reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey _
                                ("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)

        reg.SetValue(Application.ProductName, Application.ExecutablePath)
    End Sub
    ''' <summary>
    ''' Removes the current user's Run value named after Application.ProductName, if the Run key can
    ''' be opened.
    ''' </summary>
    Public Shared Sub removecurrentkey(ByVal name As String)
        Dim reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey _
                              ("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
        If Not IsNothing(reg) Then
            ' Writing the value first means DeleteValue always finds it, since the single-argument
            ' DeleteValue throws when the value is absent.
            addcurrentkey(Application.ProductName, Application.ExecutablePath)
            reg.DeleteValue(Application.ProductName)
            reg.Close()
        End If

    End Sub
End Class
