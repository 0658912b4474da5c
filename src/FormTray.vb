Imports System.ComponentModel
Imports BmsDll4Delphi
''' <summary>
''' Windows form that keeps a connection to the device held in dll, pulls pending sales from the
''' database, and prints each one as a receipt or an invoice. It also offers buttons for reports,
''' bank mode and receipt cancellation. Closing it only sends it to the tray icon.
''' </summary>
Public Class FormTray
    Public KartTahsilatiYapildimi As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared at the start of each FisDokumu run. It is set back to True only
    ''' when the card dialog ends in Cancel. While it stays False, the record is marked complete
    ''' with the device's fiscal numbers.
    ''' </summary>
    Public FisIptalEdildi As Boolean = True
    ''' <summary>
    ''' Countdown of clean TimerOku ticks. It rises by one per tick with no status problem,
    ''' FisDokumu runs when it reaches 10 and sets it back to 0, and any value outside 0..10 is
    ''' reset to 0 at the next tick.
    ''' </summary>
    Public DokumZamanı As Integer = 0
    ''' <summary>
    ''' Counts ticks that raised one of the two HResult values checked in TimerOku_Tick. A clean
    ''' tick resets it to 0.
    ''' </summary>
    Public gmp3HataSayisi As Integer = 0
    ''' <summary>
    ''' Device object used by every method here. baglanti_bekle replaces it with a fresh instance
    ''' each time it reconnects.
    ''' </summary>
    Public dll As BmsDllForDelphi = New BmsDllForDelphi
    Public dllstatus As Boolean = False
    ''' <summary>
    ''' Dots for the waiting animation in TimerConnection_Tick. One dot is added per tick, and it is
    ''' emptied when the label grows too long.
    ''' </summary>
    Private strnokta As String = ""

    Public Shared isOpenFood As Boolean = False
    Public Shared isOpenTick As Boolean = False
    Public Shared isOpenAdvance As Boolean = False

    ''' <summary>
    ''' Positions the form at the bottom-right, runs the update check, loads settings and starts
    ''' connecting. The update check comes first so an outdated copy exits before touching the
    ''' device.
    ''' </summary>
    Private Sub FormTray_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form sits 50 pixels above the screen's bottom edge and flush right; for example, a
        ' 1080 high screen and a 300 high form give Top = 730.
        Me.Top = My.Computer.Screen.Bounds.Height - Me.Height - 50
        Me.Left = My.Computer.Screen.Bounds.Width - Me.Width
        Me.Text = Me.Text & " Version : " & Application.ProductVersion

        ' When a newer version is reported, the updater is downloaded and started, and End stops
        ' this process at once without running the rest of Load.
        If Version_Kontrol() Then
            Dosya_indir("obrefenUpdate3.exe")

            Process.Start(Application.StartupPath + "\obrefenUpdate3.exe")
            End
        End If

        ' ConfigOku must run before the GenAyar and ErpAyar values below are read.
        ConfigOku()
        If UCase(GenAyar.VergiNo) = "TEST" Then

            btnTEST.Visible = True
        Else
            btnTEST.Visible = False
        End If

        ' Tables are created only when a server name is configured.
        If ErpAyar.Sunucu <> "" Then
            Tablo_Olustur()
        End If
        TimerBank = New Timer
        ' 300000 ms is five minutes.
        TimerBank.Interval = 300000

        TimerBank.Enabled = True

        ' baglanti_bekle starts the connection attempt; TimerConnection then polls until it
        ' succeeds and switches polling over to TimerOku.
        baglanti_bekle()

    End Sub

    ''' <summary>
    ''' Each tick reads the device status and counts problems in sayac. Only a tick with sayac still
    ''' 0 advances the countdown, and reaching 10 starts FisDokumu. Nothing runs in TEST mode or
    ''' while the missing-receipts tab is selected.
    ''' </summary>
    Private Sub TimerOku_Tick(sender As Object, e As EventArgs) Handles TimerOku.Tick
        Dim gmp3hata = False
        Dim sayac As Integer = 0

        If DokumZamanı < 0 Or DokumZamanı > 10 Then
            DokumZamanı = 0

        End If
        If UCase(GenAyar.VergiNo) <> "TEST" And tcMenu.SelectedTab.Name <> tpEksikFis.Name Then
            Try
                ' Each status string is matched against exact texts; any other text is ignored and
                ' does not stop the countdown.
                For Each itm As String In dll.getStatus()
                    Select Case itm
                        ' An unfinished receipt on the device raises sayac, so the countdown
                        ' pauses until it is cancelled.
                        Case "[OpenFiscalReceipt][Mali Fis Açik]"
                            lblDurum.Text = "Tamamlanmamış Fiş Var! İpal Ediniz..."
                            lblDurum.BackColor = Color.Red
                            lblDurum.ForeColor = Color.Black
                            sayac += 1
                        ' On this connection-lost text, the menu is locked, this timer is stopped
                        ' and baglanti_bekle reconnects. This case does not raise sayac, so the
                        ' countdown step below still runs on this tick.
                        Case "[OTHER][Aktarma bağlantısına veriler yazılamadı: Kurulan bir bağlantı, ana makinenizdeki yazılım tarafından iptal edildi.]"
                            tcMenu.Enabled = False
                            lblDurum.Text = "ÖKC Bağlantısı Kesildi"
                            TimerOku.Enabled = False

                            lblDurum.BackColor = Color.Red
                            lblDurum.ForeColor = Color.Black
                            baglanti_bekle()

                    End Select

                Next
            Catch ex As Exception
                ' Only an exception whose type is exactly Exception, not a subclass, takes this
                ' branch and sets gmp3hata.
                If ex.GetType() Is GetType(Exception) Then
                    lblDurum.Text = HataSys(ex)
                    lblDurum.BackColor = Color.Red
                    lblDurum.ForeColor = Color.Black
                    gmp3hata = True
                End If


                ' For other exception types with either HResult, the counter runs 0,1,2,3,4 and
                ' then wraps to 0. For example, 3 becomes 4, and the next such tick turns 4 into
                ' 0.
                If gmp3hata = False And (ex.HResult = -2146232800 Or ex.HResult = -2146233088) Then
                    If gmp3HataSayisi > 3 Then
                        gmp3HataSayisi = 0
                    Else
                        gmp3HataSayisi += 1
                    End If
                    lblDurum.Text = HataSys(ex)
                    lblDurum.BackColor = Color.Red
                    lblDurum.ForeColor = Color.Black

                End If

                ' Every caught exception raises sayac, so a failing status read never advances the
                ' countdown.
                sayac += 1
            End Try

            ' Clean tick: for example, DokumZamanı 6 becomes 7, and the label shows 3 ticks left
            ' before printing.
            If sayac = 0 Then

                DokumZamanı += 1
                lblDurum.Text = "Bağlatı Kuruldu..." & vbCr & "Döküme Kalan Zaman :" & CStr(10 - DokumZamanı)
                lblDurum.BackColor = Color.DarkCyan
                lblDurum.ForeColor = Color.White
                gmp3HataSayisi = 0
            End If

            ' FisDokumu resets DokumZamanı to 0 itself, so the next tick starts a new countdown.
            If DokumZamanı = 10 Then
                FisDokumu()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the device connection from scratch. A live connection is dropped, a fresh dll
    ''' object gets its settings and connect is tried. TimerConnection is started to notice when the
    ''' link comes up, since connect errors are swallowed here.
    ''' </summary>
    Private Sub baglanti_bekle()

        ' An existing live connection is closed first so every call starts from a clean,
        ' disconnected object.
        If dll.checkConnectGMP3Coupling() Then
            dll.disConnect()
            dll = Nothing
        End If

        If IsNothing(dll) Then
            dll = New BmsDllForDelphi
        End If


        If Not dll.checkConnectGMP3Coupling() Then
            tcMenu.Enabled = False
            If TimerConnection.Enabled = False Then
                TimerConnection.Enabled = True
            End If

            ' dll cannot be Nothing here after the step above, so a new object is always created
            ' before connecting.
            If Not dll Is Nothing Then
                dll = New BmsDllForDelphi
            End If
            ' Both settings are applied to the new object before connect is called.
            dll.setgmp(True)
            dll.setgmp_force(True)
            ' Connect failures are ignored; TimerConnection_Tick keeps checking and enables the
            ' menu once the link is up.
            Try
                dll.connect()
            Catch ex As Exception
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Polls while waiting for the device. It animates the label with dots and checks the
    ''' connection. On success it unlocks the menu, stops itself and hands over to TimerOku.
    ''' </summary>
    Private Sub TimerConnection_Tick(sender As Object, e As EventArgs) Handles TimerConnection.Tick
        Try
            dll.checkConnectGMP3CouplingStatus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim strtmp As String = "Bağlantı Bekleniyor"
        ' Once the label holds the waiting text with n dots, this test reduces to 1 + 2n < 100.
        ' The dots therefore grow to 50, and the next tick resets the label to the plain text.
        If lblDurum.Text.Length - strtmp.Length + strnokta.Length < 100 Then
            strnokta = strnokta & "."
            lblDurum.Text = strtmp & vbCr & strnokta
            lblDurum.BackColor = Color.Orange
            lblDurum.ForeColor = Color.Black
        Else
            lblDurum.Text = strtmp
            strnokta = ""
        End If

        ' Any exception leaves this False, so the timer keeps polling.
        Dim baglantikuruldu As Boolean = False
        Try
            baglantikuruldu = dll.checkConnectGMP3Coupling()
        Catch ex As Exception
            lblDurum.Text = ex.Message
        End Try


        If baglantikuruldu = True Then
            tcMenu.Enabled = True
            TimerConnection.Enabled = False
            TimerOku.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Prints one pending sale on the device and records the result. It picks the sale and opens a
    ''' receipt or invoice by type, sends each line, then a discount, then the payments, tops up and
    ''' closes. TimerOku is stopped for the whole run and restarted in Finally, even after an error.
    ''' </summary>
    Private Sub FisDokumu()


        ' Sum of the amounts sent as payments, starting at 0. It is compared with lNetTutar
        ' afterwards to pay any remainder.
        Dim ToplamOdemeTutari As Decimal

        DokumZamanı = 0
        ' Stopping the timer keeps ticks from starting another run while message boxes and device
        ' calls are in progress.
        TimerOku.Enabled = False
        Try
            Dim Expected_as_rcp As Boolean = False

            ' Assume success; only a Cancel in the card dialog sets this back to True.
            FisIptalEdildi = False
            KartTahsilatiYapildimi = False
            Dim FaturaNo As String = ""

            ' Picks one sale for this till whose record has no uniq_num yet or Durum = 0, limited
            ' to the three configured movement types. There is no ORDER BY, so when several
            ' qualify the database decides which comes first.
            Dim rowAlisVeris As DataRow = GDRow("select top 1 *" & _
                                            ",'' as FTNO " & _
                                            "from belvonix_okc_kayit WITH (NOLOCK) " & _
                                            "inner join tbAlisVeris WITH (NOLOCK) on belvonix_okc_kayit.alisverisID=tbAlisVeris.nAlisVerisID " & _
                                            "  where nKasaNo='" & ErpAyar.KasaKodu & "' and (uniq_num='' " & _
                                            " or Durum=0)  " & _
                                            " and upper(rtrim(sHareketTipi)) in('" & _
                                            UCase(Trim(ErpAyar.FaturaTipi)) & "','" & _
                                            UCase(Trim(ErpAyar.FisTipi)) & "','" & UCase(Trim(ErpAyar.eFaturaTipi)) & "')", conn(False))

            ' Nothing is treated as no pending document; the Else branch reports that there is
            ' nothing to print.
            If Not IsNothing(rowAlisVeris) Then

                If UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(RTrim(ErpAyar.FisTipi)) Or UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(RTrim(ErpAyar.FaturaTipi)) Or UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(RTrim(ErpAyar.eFaturaTipi)) Then

                    ' Cashier row supplies the operator name sent to the device below.
                    Dim rowKasiyer As DataRow = GDRow("select * from tbKasiyer WITH (NOLOCK) where sKasiyerRumuzu='" & rowAlisVeris.Item("sKasiyerRumuzu") & "'", conn(False))

                    Dim rowMusteri As DataRow = GDRow("select * from tbMusteri WITH (NOLOCK) inner join tbMusteriNufusu WITH (NOLOCK) on tbMusteri.nMusteriID=tbMusteriNufusu.nMusteriID where tbMusteri.nMusteriID='" & rowAlisVeris.Item("nMusteriID") & "'", conn(False))

                    ' strNo is sCuzdanKayitNo when it is not blank, otherwise sVergiNo. Its length
                    ' of 10 or not later picks the FaturaTipi value passed to openInvoice.
                    Dim strNo As String = IIf(Trim(rowMusteri.Item("sCuzdanKayitNo")) <> "", Trim(rowMusteri.Item("sCuzdanKayitNo")), Trim(rowMusteri.Item("sVergiNo")))
                    ' The invoice number is first looked for after an "FN" marker in the surname
                    ' field; when none is found, lFaturaNo is used.
                    FaturaNo = FaturaNoBul(rowAlisVeris.Item("sAlisVerisYapanSoyadi"))

                    FaturaNo = IIf(FaturaNo = "", rowAlisVeris.Item("lFaturaNo"), FaturaNo)
                    lblDurum.Text = "Belge Yazdırılıyor..."
                    lblDurum.BackColor = Color.DarkCyan
                    lblDurum.ForeColor = Color.White

                    ' A sale above FisLimit is switched to the invoice type in the row and in both
                    ' tables, so the Select Case below takes the invoice branch. For example, with
                    ' a limit of 5000, a 6200 sale becomes an invoice.
                    If rowAlisVeris.Item("lNetTutar") > ErpAyar.FisLimit Then
                        rowAlisVeris.Item("sHareketTipi") = RTrim(ErpAyar.FaturaTipi)
                        Sorgu("update tbAlisVeris Set sHareketTipi = '" & RTrim(ErpAyar.FaturaTipi) & "' where nAlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))
                        Sorgu("update tbStokFisiDetayi Set sHareketTipi = '" & RTrim(ErpAyar.FaturaTipi) & "' where nAlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))

                    End If


                    ' A new unique number is taken from the device for every document. It is sent
                    ' to the device only for receipts but stored on the record for all types.
                    Dim uniq_num As String = dll.GenerateNewUnqNum()


                    ' The configured type values are compared as they stand, so only values
                    ' already upper-case with no trailing blanks can match the upper-cased row
                    ' value.
                    Select Case UCase(RTrim(rowAlisVeris.Item("sHareketTipi")))
                        Case ErpAyar.FisTipi
                            Try
                                dll.setUnqNum(uniq_num)

                                dll.openReceipt(1, Expected_as_rcp)

                            Catch ex As Exception
                                lblDurum.Text = ex.Message
                            End Try

                        Case ErpAyar.FaturaTipi
                            ' FaturaTipi is 1 when strNo has exactly 10 characters, otherwise 2.
                            ' With eArsivmi set, FaturaTurNo is 3 and IslemNo 1; without it they
                            ' are 1 and 2.
                            Dim FaturaTipi As Integer = IIf(Len(strNo) = 10, 1, 2)
                            Dim FaturaTurNo As Integer = IIf(ErpAyar.eArsivmi = True, 3, 1)
                            Dim IslemNo As Integer = IIf(ErpAyar.eArsivmi = True, 1, 2)

                            Try
                                ' An open failure only shows its message; the lines below are
                                ' still sent.
                                dll.openInvoice(rowAlisVeris.Item("dteFaturaTarihi"), strNo, FaturaNo, FaturaTipi, FaturaTurNo, IslemNo)
                            Catch ex As Exception
                                lblDurum.Text = ex.Message
                            End Try

                        Case ErpAyar.eFaturaTipi
                            ' This type always sends FaturaTurNo 2 and IslemNo 1, with FaturaTipi
                            ' chosen by strNo length as above.
                            Dim FaturaTipi As Integer = IIf(Len(strNo) = 10, 1, 2)
                            Dim FaturaTurNo As Integer = 2
                            Dim IslemNo As Integer = 1
                            Try
                                dll.openInvoice(rowAlisVeris.Item("dteFaturaTarihi"), strNo, FaturaNo, FaturaTipi, FaturaTurNo, IslemNo)
                            Catch ex As Exception
                                lblDurum.Text = ex.Message
                            End Try
                    End Select
                    dll.setOperatorName(rowKasiyer.Item("sAdi") & " " & rowKasiyer.Item("sSoyadi"))
                    ' The record gets uniq_num and Durum = 1 before any lines are sent, so the
                    ' query above no longer picks it, even if printing later fails. Tamamlandi
                    ' stays 0 until the end, which keeps it in the missing-receipts list.
                    Sorgu("update belvonix_okc_kayit set uniq_num='" & uniq_num & "', Durum=1, KasaKodu ='" & rowAlisVeris.Item("nKasaNo") & "'" & " where AlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))


                    Dim satir_tbl As DataTable

                    ' Default empty class-name column, used when no stock class is configured.
                    Dim sinifSorguKisim As String = ",'' as sinifAdi"

                    If Len(Trim(FisUrunBilg.StokSinifi)) > 0 Then
                        ' The last two characters of StokSinifi give the class table number. For
                        ' example, "SINIF03" gives "03", which is 3, so tbSSinif3 and sSinifKodu3
                        ' are used. Non-numeric characters make CInt throw, and the outer Catch
                        ' ends the run.
                        Dim SinifNo As Integer = CInt(Mid(Trim(FisUrunBilg.StokSinifi), Len(Trim(FisUrunBilg.StokSinifi)) - 1, 2))

                        sinifSorguKisim = ",(select sAciklama from tbSSinif" & SinifNo & " WITH (NOLOCK) where sSinifKodu=tbStokSinifi.sSinifKodu" & SinifNo & ") as SinifAdi"

                    End If


                    ' Fiş types SK and SP read their lines from the order table and send them with
                    ' SellDep; every other sale reads stock slip lines and uses SellItem.
                    If Trim(rowAlisVeris.Item("sFisTipi")) = "SK" Or Trim(rowAlisVeris.Item("sFisTipi")) = "SP" Then
                        satir_tbl = GDTable("select *" & sinifSorguKisim & " from tbAlisVerisSiparis WITH (NOLOCK), tbStok WITH (NOLOCK), tbstokSinifi  WITH (NOLOCK) where tbAlisVerisSiparis.nStokID=tbStok.nStokID " & _
                                            " and tbAlisVerisSiparis.nStokID=tbStokSinifi.nStokID " & _
                                            "and nAlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))

                        If Not IsNothing(satir_tbl) Then
                            For Each rowSatir As DataRow In satir_tbl.Rows
                                ' The item text joins code, description and class name with single
                                ' spaces, as enabled by the FisUrunBilg flags. For example, code
                                ' "A12" and description "Bardak" give "A12 Bardak".
                                Dim FaturaAciklmaSatiri As String = ""

                                If FisUrunBilg.KodVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("sKodu"))
                                End If
                                If FisUrunBilg.AciklamaVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("sAciklama1"))
                                End If
                                If FisUrunBilg.SinifVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("SinifAdi"))
                                End If


                                ' A receipt with discounts hidden sends lFiyat grossed up by the
                                ' VAT rate, and with discounts shown it sends lBrutFiyat. An
                                ' invoice always sends the grossed-up price, for example 100 at 18
                                ' percent giving 118.
                                If UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(Trim(ErpAyar.FisTipi)) Then
                                    If ErpAyar.IskontoGorunmesin Then

                                        dll.SellDep(Convert.ToInt32(KdvGrup(rowSatir.Item("nKdvOrani"))), FaturaAciklmaSatiri, Decimal.Parse(rowSatir.Item("lFiyat") * (1 + (rowSatir.Item("nKdvOrani") / 100))), 129, Decimal.Parse(rowSatir.Item("lGCMiktar")))

                                    Else
                                        dll.SellDep(Convert.ToInt32(KdvGrup(rowSatir.Item("nKdvOrani"))), FaturaAciklmaSatiri, Decimal.Parse(rowSatir.Item("lBrutFiyat")), 129, Decimal.Parse(rowSatir.Item("lGCMiktar")))
                                    End If

                                Else

                                    dll.SellDep(Convert.ToInt32(KdvGrup(rowSatir.Item("nKdvOrani"))), FaturaAciklmaSatiri, Decimal.Parse(rowSatir.Item("lFiyat") * (1 + (rowSatir.Item("nKdvOrani") / 100))), 129, Decimal.Parse(rowSatir.Item("lGCMiktar")))

                                End If

                                dll.LCD_WRITE("SATIS :" & rowSatir.Item("lCikisMiktar1") & "x" & str2dec(rowSatir.Item("lBrutFiyat")))
                            Next
                        End If
                    Else
                        satir_tbl = GDTable("select *" & sinifSorguKisim & " from tbStokFisiDetayi WITH (NOLOCK), tbStok WITH (NOLOCK), tbstokSinifi  WITH (NOLOCK) where tbStokFisiDetayi.nStokID=tbStok.nStokID " & _
                                           " and tbStokFisiDetayi.nStokID=tbStokSinifi.nStokID " & _
                                           "and nAlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))

                        If Not IsNothing(satir_tbl) Then
                            For Each rowSatir As DataRow In satir_tbl.Rows
                                Dim FaturaAciklmaSatiri As String = ""

                                If FisUrunBilg.KodVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("sKodu"))
                                End If
                                If FisUrunBilg.AciklamaVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("sAciklama1"))
                                End If
                                If FisUrunBilg.SinifVarmi Then
                                    FaturaAciklmaSatiri = IIf(Len(FaturaAciklmaSatiri) > 0, FaturaAciklmaSatiri & " ", FaturaAciklmaSatiri & "") & Trim(rowSatir.Item("SinifAdi"))
                                End If

                                ' Same price choice as above, with lCikisFiyat as the base and
                                ' SellItem as the call.
                                If UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(RTrim(ErpAyar.FisTipi)) Then
                                    If ErpAyar.IskontoGorunmesin Then


                                        dll.SellItem(FaturaAciklmaSatiri, KdvGrup(rowSatir.Item("nKdvOrani")), "AD", Decimal.Parse(rowSatir.Item("lCikisFiyat") * (1 + (rowSatir.Item("nKdvOrani") / 100))), Decimal.Parse(rowSatir.Item("lCikisMiktar1")))
                                    Else
                                        dll.SellItem(FaturaAciklmaSatiri, KdvGrup(rowSatir.Item("nKdvOrani")), "AD", Decimal.Parse(rowSatir.Item("lBrutFiyat")), Decimal.Parse(rowSatir.Item("lCikisMiktar1")))
                                    End If
                                Else

                                    dll.SellItem(FaturaAciklmaSatiri, KdvGrup(rowSatir.Item("nKdvOrani")), "AD", Decimal.Parse(rowSatir.Item("lCikisFiyat") * (1 + (rowSatir.Item("nKdvOrani") / 100))), Decimal.Parse(rowSatir.Item("lCikisMiktar1")))
                                End If

                                dll.LCD_WRITE("SATIS :" & rowSatir.Item("lCikisMiktar1") & "x" & str2dec(rowSatir.Item("lBrutFiyat")))
                            Next
                        End If
                    End If
                    ' The discount line is sent only when discounts are shown and mal plus dip
                    ' discount is above 0, for example 5 + 10 = 15. The device call is made only
                    ' for receipts, but the LCD shows it for every type.
                    If ErpAyar.IskontoGorunmesin = False Then
                        If rowAlisVeris.Item("lMalIskontoTutari") + rowAlisVeris.Item("lDipIskontoTutari") > 0 Then
                            If UCase(RTrim(rowAlisVeris.Item("sHareketTipi"))) = UCase(RTrim(ErpAyar.FisTipi)) Then
                                dll.DiscountAddition(0, "İSK", Decimal.Parse(rowAlisVeris.Item("lMalIskontoTutari") + rowAlisVeris.Item("lDipIskontoTutari")), False, True)
                            End If
                            dll.LCD_WRITE("IND: " & str2dec(rowAlisVeris.Item("lMalIskontoTutari") + rowAlisVeris.Item("lDipIskontoTutari")))

                        End If
                    End If
                    dll.LCD_WRITE("TOPLAM:" & str2dec(rowAlisVeris.Item("lNetTutar")))

                    ' Payments are read with type 2 sorted last, because it is mapped to 9999. For
                    ' example, types 2, 1, 3 come back as 1, 3, 2, so card attempts happen after
                    ' the other payments are on the device.
                    Dim odeme_tbl As DataTable = GDTable("select * from tbOdeme WITH (NOLOCK), tbKasiyer WITH (NOLOCK), tbOdemeSekli  WITH (NOLOCK) where tbOdeme.sOdemeSekli=tbOdemeSekli.sOdemeSekli " & _
                                              " and tbOdeme.sKasiyerRumuzu=tbKasiyer.sKasiyerRumuzu " & _
                                              " and nAlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'" & _
                                              " order by case nOdemeTipi when 2 then 9999 else nOdemeTipi end", conn(False))

                    ' A sale with no payment rows is paid in full with payInOther code 11.
                    If odeme_tbl.Rows.Count > 0 Then

                        For Each rowOdeme As DataRow In odeme_tbl.Rows
                            Select Case rowOdeme.Item("nOdemeTipi")
                                Case 1
' Also the GoTo target when the cashier switches a failed card payment to cash.
NakitOdeme:
                                    If rowAlisVeris.Item("lNetTutar") = rowOdeme.Item("lOdemeTutar") Then

                                        dll.payInCash(Decimal.Parse(rowAlisVeris.Item("lNetTutar")))

                                        ToplamOdemeTutari += rowAlisVeris.Item("lNetTutar")

                                    Else
                                        dll.payInCash(Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                        ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                    End If
                                Case 2
                                    ' The loop repeats the card attempt until it succeeds, the
                                    ' cashier cancels, or another answer ends it.
                                    Dim cc_info As KrediKartOdemeBilgileri


                                    Do

                                        dll.set_CreditCardRequest_OnlyCreditCard(False)
                                        cc_info = creditCardProcess(rowOdeme.Item("lOdemeTutar"))
                                        ' creditCardProcess fills Bank_ID and Bank_Error only when
                                        ' the response code is 0. Any other response code, or a
                                        ' bank error, is handled as a failure.
                                        If IsNothing(cc_info.Bank_ID) Or Not IsNothing(cc_info.Bank_Error) Then

                                            dll.LCD_WRITE("ISLEM BASARISIZ")

                                            ' AbortRetryIgnore (2) plus OkCancel (1) add up to 3,
                                            ' which is YesNoCancel, so the box shows the Yes, No
                                            ' and Cancel the text asks for.
                                            Select Case MsgBox("Kredi kart işlemi tamamlanamadı. Yeniden denemek için EVET'i, Nakit devam etmek için HAYIR'ı, İptal etmek için İPTAL'i seçiniz.", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.SystemModal, "Ödeme Tamamlanmadı")
                                                ' Cancel voids the receipt on the device and marks
                                                ' the run cancelled. Exit Do leaves only this loop,
                                                ' so the remaining payment rows are still processed.
                                                Case MsgBoxResult.Cancel
                                                    dll.cancelFR()
                                                    FisIptalEdildi = True
                                                    Exit Do
                                                ' Yes falls through to the end of the loop body, so
                                                ' the card attempt repeats.
                                                Case MsgBoxResult.Yes

                                                Case MsgBoxResult.No
                                                    ' The payment row is changed to cash in the
                                                    ' database, then the jump pays the same row's amount
                                                    ' through payInCash.
                                                    Sorgu("update tbOdeme set sOdemeSekli='N' where nOdemeID='" & Trim(rowOdeme.Item("nOdemeID")) & "'", conn(False))
                                                    GoTo NakitOdeme

                                                ' Any other answer leaves the loop without paying or
                                                ' adding to the total.
                                                Case Else
                                                    Exit Do

                                            End Select

                                        Else
                                            ' Success: the card response is stored against this
                                            ' sale and payment, and the amount is counted.
                                            OdemeKayit(rowAlisVeris.Item("nAlisVerisID"), rowOdeme.Item("nOdemeID"), cc_info)
                                            ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")
                                            Exit Do

                                        End If
                                    Loop

                                Case 3
                                    ' Types 3 to 9 each pass a fixed code to payInOther. Any type
                                    ' outside 1 to 9 is skipped and not counted, so its share is
                                    ' covered by the top-up below.
                                    dll.payInOther(14, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                Case 4
                                    dll.payInOther(11, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                Case 5
                                    dll.payInOther(12, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                Case 6
                                    dll.payInOther(2, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                Case 7
                                    dll.payInOther(13, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                                Case 8
                                    dll.payInOther(10, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")


                                Case 9
                                    dll.payInOther(9, Decimal.Parse(rowOdeme.Item("lOdemeTutar")))
                                    ToplamOdemeTutari += rowOdeme.Item("lOdemeTutar")

                            End Select
                        Next
                    Else
                        dll.payInOther(11, Decimal.Parse(rowAlisVeris.Item("lNetTutar")))
                        ToplamOdemeTutari += rowAlisVeris.Item("lNetTutar")

                    End If

                    ' Any unpaid remainder is sent with code 11; for example, a net of 250 with
                    ' 200 paid sends 50.
                    If rowAlisVeris.Item("lNetTutar") - ToplamOdemeTutari > 0 Then

                        dll.payInOther(11, Decimal.Parse(rowAlisVeris.Item("lNetTutar") - ToplamOdemeTutari))

                    End If

                    ' Stays 0 when TSubtotal throws, so no cash payment is added in that case.
                    Dim ToplamOdeme As Decimal

                    Try

                        ToplamOdeme = dll.TSubtotal(True, True, 0D, False)

                    Catch ex As Exception

                    End Try

                    ' Whatever the device still reports as open is paid in cash.
                    If ToplamOdeme > 0 Then

                        dll.payInCash(ToplamOdeme)

                    End If

                    ' Only while the device reports an open receipt is the till number printed and
                    ' the receipt closed.
                    For Each itm As String In dll.getStatus()
                        Select Case itm
                            Case "[OpenFiscalReceipt][Mali Fis Açik]"

                                dll.PrintText("KASA :" & rowAlisVeris.Item("nKasaNo"), 0)
                                dll.closeReceipt()
                        End Select

                    Next

                    ' Skipped after a Cancel, so a cancelled sale keeps Tamamlandi = 0 and stays
                    ' in the missing-receipts list.
                    If FisIptalEdildi = False Then

                        Dim lngSrn As UInt32 = 0
                        Dim lngZnr As UInt32 = 0
                        Dim lngEku As UInt32 = 0
                        Dim Skasacari As String = ""

                        ' The four variables are passed to getFiscalInformation and then written
                        ' into the record.
                        dll.getFiscalInformation(lngSrn, lngZnr, lngEku, Skasacari)
                        Dim Seri As String = dll.getFactoryNumber()

                        ' ZRepNo is stored as the device's Z number plus one; for example, 41 is
                        ' saved as 42.
                        Sorgu("update belvonix_okc_kayit set Durum=1, SeriNo='" & Seri & "', ZRepNo='" & lngZnr + 1 & "', FisNo='" & lngSrn & "', Tamamlandi=1, EkuNo='" & lngEku & "' where AlisVerisID='" & rowAlisVeris.Item("nAlisVerisID") & "'", conn(False))

                        lblDurum.Text = "Belge Tamamlandı..."
                        lblDurum.BackColor = Color.DarkCyan
                        lblDurum.ForeColor = Color.White

                    End If
                End If

            Else

                lblDurum.Text = "Dokum Yapılacak Belge Yok..."
                lblDurum.BackColor = Color.DarkCyan
                lblDurum.ForeColor = Color.White
            End If

        Catch ex As Exception
            ' Any error ends the run here. A record already set to Durum = 1 keeps that state and
            ' is not picked again until it is re-sent from the missing-receipts tab.
            lblDurum.Text = HataSys(ex)
            lblDurum.BackColor = Color.Red
            lblDurum.ForeColor = Color.Black
        Finally
            ' Polling always resumes, so the countdown restarts after every run.
            TimerOku.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' Stores one card payment response. The VALUES list is positional, so it must follow the
    ''' column order of the card payment table. The three flag fields are passed through CInt and
    ''' written unquoted.
    ''' </summary>
    Private Sub OdemeKayit(ByVal nAlisVerisID As String, ByVal nOdemeID As String, ByVal OB As KrediKartOdemeBilgileri)

        Sorgu("INSERT INTO belvonix_okc_KKOdeme " & _
              "    VALUES ('" & nAlisVerisID & "'," & _
              "'" & nOdemeID & "'," & _
              "'" & OB.Batch_No & "'," & _
              "" & CInt(OB.isReceipt) & ",'" & OB.Receipt_Data & "'," & _
              "'" & OB.txn_No & "'," & _
              "'" & OB.Bank_ID & "'," & _
              "'" & OB.BankRef_No & "'," & _
              "'" & OB.Pan & "'," & _
              "" & CInt(OB.Discount_Applied) & "," & _
              "'" & OB.Swipe_Mode & "'," & _
              "'" & OB.Sequence_Number & "'," & _
              "'" & OB.Instalment & "'," & _
              "" & CInt(OB.isOnline) & ",'" & OB.Bank_Error & "')", conn(False))
    End Sub

    ''' <summary>
    ''' Builds a card request on the device and reads back the response. A new request is started,
    ''' its type and fields are set, processCreditCard runs, and then the response fields are copied
    ''' into a KrediKartOdemeBilgileri.
    ''' </summary>
    Private Function creditCardProcess(ByVal Tutar As Decimal) As KrediKartOdemeBilgileri

        Dim kk_info As KrediKartOdemeBilgileri = New KrediKartOdemeBilgileri()

        ' With poscommand fixed, only the CMD_PC_INVOKED_SALE branch below is reached.
        Dim poscommand As String = "CMD_PC_INVOKED_SALE"

        Dim add_amount As Boolean = False
        Dim add_date_time As Boolean = False
        Dim add_eku_no As Boolean = False
        Dim add_flag_first_req As Boolean = False
        Dim add_flag_invoice As Boolean = False
        Dim add_invoice_no As Boolean = False
        Dim add_Receipt_no As Boolean = False
        Dim add_z_no As Boolean = False
        Dim add_installmen As Boolean = False
        Dim add_len As Boolean = False
        Dim add_operator_code As Boolean = False
        Dim add_discount As Boolean = False

        Dim processType As Integer = 0

        ' A fresh request must exist before any of the setters below are called.
        dll.new_CreditCardRequest()

        Select Case poscommand
            Case "CMD_SALE"
                processType = 5
                add_amount = True
                add_flag_first_req = True
                add_z_no = True
                add_Receipt_no = True
                add_flag_invoice = True
                add_invoice_no = True
                add_eku_no = True
                add_date_time = True
            Case "CMD_VOID"
                processType = 178
                add_amount = True
                add_operator_code = False
            Case "CMD_REFUND"
                processType = 179
                add_amount = True
                add_operator_code = False
            Case "CMD_INSTALLMENT"
                processType = 180
                add_amount = True
                add_installmen = True
                add_z_no = True
                add_Receipt_no = True
                add_flag_invoice = True
                add_invoice_no = True
                add_eku_no = True
                add_date_time = True
                add_operator_code = True
            Case "CMD_PC_INVOKED_SALE"
                ' This branch sets the amount, first-request flag, Z number, receipt number,
                ' invoice flag and number, EKU number and date-time, but no operator code.
                processType = 181
                add_amount = True
                add_flag_first_req = True
                add_z_no = True
                add_Receipt_no = True
                add_flag_invoice = True
                add_invoice_no = True
                add_eku_no = True
                add_date_time = True
                add_operator_code = False
            Case "CMD_CONTACTLESS_SALE"
                processType = 183
                add_amount = True
                add_flag_first_req = True
                add_z_no = True
                add_Receipt_no = True
                add_flag_invoice = True
                add_invoice_no = True
                add_eku_no = True
                add_date_time = True
                add_operator_code = True
                add_discount = True
        End Select


        ' Each field below is sent only when its flag was set by the branch above. The numbers and
        ' flags sent are fixed values, not taken from the sale.
        dll.set_CreditCardRequest_cardProcessType(processType)

        If add_amount = True Then
            dll.set_CreditCardRequest_amount(Tutar)
        End If
        If add_date_time Then
            dll.set_CreditCardRequest_datetime(Now())
        End If
        If add_eku_no = True Then
            dll.set_CreditCardRequest_eku_no(1)
        End If
        If add_flag_first_req = True Then

            dll.set_CreditCardRequest_flag_first_req(1)
        End If
        If add_flag_invoice = True Then

            dll.set_CreditCardRequest_flag_invoice(1)
        End If
        If add_invoice_no = True Then

            dll.set_CreditCardRequest_invoice_no(11111)
        End If
        If add_Receipt_no = True Then
            dll.set_CreditCardRequest_receipt_no(1111)

        End If
        If add_z_no = True Then
            dll.set_CreditCardRequest_z_no(1)

        End If

        If add_installmen = True Then
            dll.set_CreditCardRequest_Installment(1)
        End If

        If add_len = True Then
            dll.set_CreditCardRequest_LEN(1)

        End If

        If add_operator_code = True Then
        End If

        If add_discount = True Then

            dll.set_CreditCardRequest_discountAmount(0D)
        End If

        dll.set_CreditCardRequest_OnlyCreditCard(False)
        ' Runs the card transaction with the request built above; the response properties are read
        ' only after it returns.
        dll.processCreditCard()

        ' These four fields are always copied, whatever the outcome.
        kk_info.Batch_No = dll.CreditCardResponse_batch_no.ToString
        kk_info.isReceipt = dll.CreditCardResponse_is_receipt.ToString

        kk_info.Receipt_Data = dll.CreditCardResponse_receipt_data
        kk_info.Response_Code = dll.CreditCardResponse_response_code.ToString
        kk_info.txn_No = dll.CreditCardResponse_txn_no

        ' The remaining fields, including Bank_ID, are filled only for response code 0. The
        ' payment loop relies on that to tell success from failure.
        If dll.CreditCardResponse_response_code = 0 Then
            kk_info.Pan = dll.CreditCardResponse_Pan
            kk_info.Bank_ID = dll.CreditCardResponse_BankID
            kk_info.Discount_Applied = Convert.ToString(dll.CreditCardResponse_DiscountApplied)
            kk_info.isOnline = Convert.ToString(dll.CreditCardResponse_IsOnline)
            kk_info.Swipe_Mode = Convert.ToString(dll.CreditCardResponse_SwipeMode)
            kk_info.BankRef_No = dll.CreditCardResponse_BankRefNo
            kk_info.Instalment = Convert.ToString(dll.CreditCardResponse_Instalment)
            kk_info.Sequence_Number = Convert.ToString(dll.CreditCardResponse_SequenceNumber)
            kk_info.Bank_Error = dll.CreditCardResponse_ERROR
        End If
        Return kk_info

    End Function
    ''' <summary>
    ''' Collects the digits that follow an "FN" marker. Digits start three characters after the F,
    ''' skipping one separator, and stop at the first non-digit. For example, "Yilmaz FN:12345 x"
    ''' gives "12345". Text with no "FN" gives "".
    ''' </summary>
    Private Function FaturaNoBul(ByVal Metin As String)
        Dim FaturaNo As String = ""
        For i As Integer = 1 To Len(Metin)
            If Mid(Metin, i, 2) = "FN" Then
                For a As Integer = i + 3 To Len(Metin)
                    If IsNumeric(Mid(Metin, a, 1)) Then
                        FaturaNo = FaturaNo & Mid(Metin, a, 1)
                    Else
                        ' Returns at the first non-digit. When the digits run to the end of the
                        ' text, the outer scan continues, and any later "FN" adds more digits.
                        Return FaturaNo
                    End If
                Next
            End If

        Next

        Return FaturaNo
    End Function
#Region "Eksik Fisler"
    ''' <summary>
    ''' Selecting the missing-receipts tab reloads its list; TimerOku_Tick does nothing while that
    ''' tab is selected.
    ''' </summary>
    Private Sub tcMenu_Selected(sender As Object, e As TabControlEventArgs) Handles tcMenu.Selected
        Select Case e.TabPage.Name
            Case tpEksikFis.Name
                EksikFisListele()
            Case tpOkcIslem.Name


        End Select
    End Sub
    ''' <summary>
    ''' Lists this till's records not yet marked complete, for the three configured types, with
    ''' customer name and net total. The send button is enabled only when there is at least one row.
    ''' </summary>
    Private Sub EksikFisListele()

        dgv1.DataSource = GDTable("select AlisVerisID, lFaturaNo " & _
                                  ",(select sAciklama from tbHareketTipi with(nolock) where tbHareketTipi.sHareketTipi=tbAlisVeris.sHareketTipi) as IslemTipi " & _
                                  " ,sAlisVerisYapanAdi + ' ' + sAlisVerisYapanSoyadi as Musteri " & _
                                  ",lNetTutar" & _
                                  " from belvonix_okc_Kayit with(nolock) inner join tbAlisVeris with(nolock)  " & _
                                  "        on belvonix_okc_kayit.AlisVerisID = tbAlisVeris.nAlisVerisID " & _
                                  " Where Tamamlandi=0 and tbAlisVeris.nKasaNo='" & ErpAyar.KasaKodu & "' and upper(rtrim(sHareketTipi)) in ('" & UCase(RTrim(ErpAyar.FisTipi)) & "','" & UCase(RTrim(ErpAyar.FaturaTipi)) & "','" & UCase(RTrim(ErpAyar.eFaturaTipi)) & "')", conn(False))

        dgv1.Refresh()
        If dgv1.RowCount > 0 Then

            btnSecileniGonder.Enabled = True
        Else
            btnSecileniGonder.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Setting Durum back to 0 makes FisDokumu's query pick this sale again. Switching to the main
    ''' tab lets TimerOku resume its countdown. The update uses the current row, not the selection.
    ''' </summary>
    Private Sub btnSecileniGonder_Click(sender As Object, e As EventArgs) Handles btnSecileniGonder.Click

        If dgv1.SelectedRows.Count > 0 Then
            Sorgu("Update belvonix_okc_kayit set Durum=0 where AlisVerisID='" & dgv1.CurrentRow.Cells("AlisVerisID").Value & "'", conn(False))
            tcMenu.SelectTab(tpOkcIslem)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Commas become dots and the text is parsed with the invariant culture, so "12,50" gives
    ''' 12.50. A value with both separators, such as "1.234,50", becomes "1.234.50" and throws.
    ''' </summary>
    Function str2dec(s As String) As Decimal
        Return Decimal.Parse(s.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Maps a VAT rate to the device group code; rates other than 8, 18, 1 and 0 give 0.
    ''' </summary>
    Function KdvGrup(kdv As Integer)
        Dim Grup As Integer = 0

        Select Case kdv
            Case 8
                Grup = 1111
            Case 18
                Grup = 1112
            Case 1
                Grup = 1113
            Case 0
                Grup = 1114
        End Select
        Return Grup
    End Function

    ''' <summary>
    ''' Voids the open receipt on the device and restarts polling, for example after the
    ''' unfinished-receipt warning.
    ''' </summary>
    Private Sub btnFisIptal_Click(sender As Object, e As EventArgs) Handles btnFisIptal.Click
        dll.cancelFR()
        TimerOku.Enabled = True
    End Sub

    Private Sub cntMenu_Opening(sender As Object, e As CancelEventArgs) Handles cntMenu.Opening


    End Sub

    Private Sub BaglantıToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BaglantıToolStripMenuItem.Click
        Dim FormBaglantiAyar As New frmAyarBaglanti
        FormBaglantiAyar.ShowDialog(Me)
    End Sub

    Private Sub GenelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenelToolStripMenuItem.Click
        Dim FormGenelAyar As New frmAyarGenel

        FormGenelAyar.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' End terminates at once, bypassing the FormClosing handler that otherwise keeps the form
    ''' alive.
    ''' </summary>
    Private Sub ProgramıKapatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramıKapatToolStripMenuItem.Click

        End

    End Sub

    ''' <summary>
    ''' The X report is requested only after confirmation; failures only change the status label.
    ''' </summary>
    Private Sub btnX_Click(sender As Object, e As EventArgs) Handles btnX.Click
        If (MsgBoxResult.Yes = MsgBox(" X Raporunu almak istiyormusunuz?", MsgBoxStyle.YesNo, "Onay")) Then

            Try
                dll.XReport()
            Catch ex As Exception
                lblDurum.Text = "X Raporu alınamadı"

                lblDurum.BackColor = Color.Red
                lblDurum.ForeColor = Color.Black

            End Try

        End If
    End Sub

    Private Sub btnSonFis_Click(sender As Object, e As EventArgs) Handles btnSonFis.Click
        Try

            dll.PrintDuplicate()

        Catch ex As Exception
            lblDurum.Text = "Son Fiş yazdırılamadı"

            lblDurum.BackColor = Color.Red
            lblDurum.ForeColor = Color.Black

        End Try
    End Sub

    ''' <summary>
    ''' Polling stops while the form is minimized and the device's bank menu is open. Once
    ''' goToBankMenu returns, the form is restored. Finally always resets the label and restarts
    ''' polling, even if the call throws.
    ''' </summary>
    Private Sub btnBankaModu_Click(sender As Object, e As EventArgs) Handles btnBankaModu.Click

        Try


            lblDurum.Text = "Banka Modu"

            TimerOku.Enabled = False

            Me.WindowState = FormWindowState.Minimized
            lblDurum.Text = "Banka Moduna Geçildi..."
            dll.goToBankMenu()

            Me.WindowState = FormWindowState.Normal
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            lblDurum.Text = "Bağlantı Kuruldu..."
            TimerOku.Enabled = True

        End Try

    End Sub

    Private Sub btnZ_Click(sender As Object, e As EventArgs) Handles btnZ.Click

        ' The Z report is requested only after confirmation; failures only change the status
        ' label.
        If (MsgBoxResult.Yes = MsgBox("Günsonu Z Raporunu almak istiyormusunuz?", MsgBoxStyle.YesNo, "Onay")) Then
            Try
                dll.ZReport()

            Catch ex As Exception
                lblDurum.Text = "Z Raporu alınamadı"

                lblDurum.BackColor = Color.Red
                lblDurum.ForeColor = Color.Black

            End Try


        End If
    End Sub

    Private Sub btnTEST_Click(sender As Object, e As EventArgs) Handles btnTEST.Click
        ' Opened without ShowDialog, so the test form runs alongside this one.
        Dim frm As frmTest = New frmTest()

        frm.Show()

    End Sub

    ''' <summary>
    ''' Every close request except a Windows shutdown is cancelled and only minimizes the form, so
    ''' the process keeps running in the tray.
    ''' </summary>
    Private Sub FormTray_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.WindowState = FormWindowState.Minimized
        If e.CloseReason <> CloseReason.WindowsShutDown Then e.Cancel = True
    End Sub


    Private Sub FormTray_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Minimized shows the tray icon and hides the taskbar button; any other state reverses
        ' both.
        If WindowState = FormWindowState.Minimized Then
            ntfy.Visible = True
            Me.ShowInTaskbar = False
        Else
            ntfy.Visible = False
            Me.ShowInTaskbar = True
        End If

    End Sub
End Class
