' Test helpers: one UI thread with a message loop on which every test drives the program's forms,
' the program's main window loaded once as the program loads it, and the SQL Server stand-in.
Module Ekran
    Private kapi As Control
    Public Cikti As New StringWriter
    Public IlkConfig As String
    Private sunucu As Process
    Private dbDosya As String

    Public Sub Calistir(ByVal is_ As Action)
        If kapi Is Nothing Then
            Console.SetOut(TextWriter.Synchronized(Cikti))
            Dim hazir As New Threading.ManualResetEvent(False)
            Dim t As New Threading.Thread(Sub()
                                              kapi = New Control
                                              kapi.CreateControl()
                                              hazir.Set()
                                              Application.Run()
                                          End Sub)
            t.IsBackground = True
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            hazir.WaitOne()
        End If
        kapi.Invoke(is_)
    End Sub

    Public Function Bekle(ByVal kosul As Func(Of Boolean), Optional ByVal saniye As Integer = 20) As Boolean
        Dim son = Now.AddSeconds(saniye)
        Do Until kosul()
            If Now > son Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Answers the next modal window (a MsgBox or a dialog) from a timer, as a person would.
    Public Sub Yanitla(ByVal cevap As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then
                                       t.Stop()
                                       cevap(f)
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Public Function Evet() As Action(Of Form)
        Return Sub(f) f.DialogResult = DialogResult.Yes
    End Function

    Public Function ConfigMetni() As String
        Return File.ReadAllText(Path.Combine(Application.StartupPath, "ayarlar", "config.xml"))
    End Function

    ' The main window, loaded on the UI thread by the program's own default instance in a folder with no
    ' settings; then the SQL Server stand-in is started once and the program's tables are made in it.
    Public Function Pencere() As FormTray
        Dim f As FormTray = Global.quasaFen.My.MyProject.Forms.FormTray
        If Not f.Visible Then
            If Directory.Exists(Path.Combine(Application.StartupPath, "ayarlar")) Then Directory.Delete(Path.Combine(Application.StartupPath, "ayarlar"), True)
            mdlAyar.WebPath = "http://127.0.0.1:1/quasaFen"
            f.Show()
            IlkConfig = ConfigMetni()
            Bekle(Function() f.TimerOku.Enabled)
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            dbDosya = Path.GetTempFileName()
            File.Delete(dbDosya)
            Dim exe = Path.GetFullPath(Path.Combine(Application.StartupPath, "../../../../stubs/SqlServer/bin/Debug/net48/SqlServer.exe"))
            sunucu = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & dbDosya & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() sunucu.Kill()
            sunucu.StandardOutput.ReadLine()
            Hazirla()
            Tablo_Olustur()
            Yaz("tbKasiyer", "K1", "Ayşe", "Kaya")
            Yaz("tbMusteri", 1, "1234567890")
            Yaz("tbMusteriNufusu", 1, "")
            Yaz("tbStok(nStokID,sKodu,sAciklama1)", 1, "ELM", "ELMA")
            Yaz("tbStok(nStokID,sKodu,sAciklama1)", 2, "ARM", "ARMUT")
            Yaz("tbStokSinifi(nStokID,sSinifKodu1)", 1, "MEY")
            Yaz("tbStokSinifi(nStokID,sSinifKodu1)", 2, "MEY")
            Yaz("tbSSinif1", "MEY", "MEYVE")
            For Each t In {"N:1", "K:2", "C:3"}
                Yaz("tbOdemeSekli", t.Split(":"c)(0), CInt(t.Split(":"c)(1)))
            Next
            Yaz("tbHareketTipi", "FIS", "Perakende Fiş")
        End If
        ' Under Mono, restoring the window from the tray recreates its handle and runs Load again, which
        ' reconnects to the register; the register buttons are enabled once TimerConnection sees the connection.
        Bekle(Function() f.tcMenu.Enabled)
        Return f
    End Function
    Public Port As Integer

    ' The settings the printing tests start from: the stand-in as ERP server, document types and till 1.
    Public Sub Hazirla()
        ErpAyar.Sunucu = "127.0.0.1," & Port : ErpAyar.Veritabani = "erp" : ErpAyar.Kullanici = "sa" : ErpAyar.Parola = "x"
        ErpAyar.FisTipi = "FIS" : ErpAyar.FaturaTipi = "FAT" : ErpAyar.eFaturaTipi = "EFT"
        ErpAyar.KasaKodu = "1" : ErpAyar.FisLimit = 1000 : ErpAyar.IskontoGorunmesin = False : ErpAyar.eArsivmi = False
        FisUrunBilg.KodVarmi = False : FisUrunBilg.AciklamaVarmi = True : FisUrunBilg.SinifVarmi = False : FisUrunBilg.StokSinifi = ""
        GenAyar.VergiNo = ""
    End Sub

    ' A sale as the ERP writes it: the sale row (which the program's trigger queues), its lines and payments.
    Public Sub Satis(ByVal id As Integer, ByVal tip As String, ByVal fisTipi As String, ByVal net As Double, ByVal soyadi As String, ByVal iskonto As Double, ByVal satirlar As String, ByVal odemeler As String)
        Dim tablo = If(fisTipi = "SK", "tbAlisVerisSiparis(nAlisVerisID,nStokID,lFiyat,lBrutFiyat,lGCMiktar,lCikisMiktar1,nKdvOrani)", "tbStokFisiDetayi(nAlisVerisID,nStokID,lCikisFiyat,lBrutFiyat,lCikisMiktar1,nKdvOrani,sHareketTipi)")
        For Each s In satirlar.Split(";"c)
            Dim p = s.Split(":"c)
            If fisTipi = "SK" Then
                Yaz(tablo, id, CInt(p(0)), p(1) / 1.18, CDbl(p(1)), CDbl(p(2)), CDbl(p(2)), 18)
            Else
                Yaz(tablo, id, CInt(p(0)), p(1) / 1.18, CDbl(p(1)), CDbl(p(2)), 18, tip)
            End If
        Next
        For Each o In odemeler.Split(";"c)
            Yaz("tbOdeme(nAlisVerisID,sOdemeSekli,sKasiyerRumuzu,lOdemeTutar)", id, o.Split(":"c)(0), "K1", CDbl(o.Split(":"c)(1)))
        Next
        Yaz("tbAlisVeris", id, 1, tip, fisTipi, "K1", 1, "Ali", soyadi, 9000 + id, "2026-12-14 10:00:00", net, net + iskonto, iskonto, 0)
    End Sub

    ' The queue row of a sale, as the program leaves it.
    Public Function Kayit(ByVal id As Integer) As DataRow
        Return Oku("select * from belvonix_okc_kayit where alisverisID=@p0", id).Rows(0)
    End Function

    ' Lets FormTray's own timer (TimerOku, then FisDokumu) run until the sale is printed; returns what the register printed.
    Public Function Yazdir(ByVal id As Integer, Optional ByVal cevap As Action(Of Form) = Nothing) As String
        Return Yazilan(Sub()
                           Dim f = Pencere()
                           If cevap IsNot Nothing Then Yanitla(cevap)
                           f.tcMenu.SelectedTab = f.tpOkcIslem
                           Bekle(Function() CInt(Kayit(id)("Tamamlandi")) <> 0)
                       End Sub)
    End Function

    ' The ERP's side: rows written straight into the stand-in's SQLite file, as the ERP would add them.
    Public Sub Yaz(ByVal tablo As String, ParamArray degerler() As Object)
        Oku("insert into " & tablo & " values (" & String.Join(",", Enumerable.Range(0, degerler.Length).Select(Function(i) "@p" & i)) & ")", degerler)
    End Sub

    Public Function Oku(ByVal sql As String, ParamArray degerler() As Object) As DataTable
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & dbDosya)
            c.Open()
            Dim cmd = c.CreateCommand()
            cmd.CommandText = sql
            For i = 0 To degerler.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, degerler(i))
            Next
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader())
            Return dt
        End Using
    End Function

    ' Runs the button or menu item's action on the UI thread and returns what the register printed meanwhile.
    Public Function Yazilan(ByVal is_ As Action) As String
        Cikti.GetStringBuilder().Clear()
        Calistir(is_)
        Return Cikti.ToString()
    End Function
End Module
