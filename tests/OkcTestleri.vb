''' <summary>
''' Drives FormTray's report, receipt and bank buttons inside Yazilan, which returns the text each
''' test searches for an expected heading. Pencere supplies the form, and some tests first call
''' Yanitla with Evet(). The cancel and bank tests also check form state after the click, captured
''' in variables from inside the action.
''' </summary>
Public Class OkcTestleri
    <Fact>
    Sub X_raporu()
        Dim f As FormTray = Nothing
        Dim cikti = Yazilan(Sub()
                                f = Pencere()
                                Yanitla(Evet())
                                f.btnX.PerformClick()
                            End Sub)
        Assert.Contains("X RAPORU", cikti)
    End Sub

    <Fact>
    Sub Z_raporu_Z_raporu_alir()
        Dim cikti = Yazilan(Sub()
                                Dim f = Pencere()
                                Yanitla(Evet())
                                f.btnZ.PerformClick()
                            End Sub)
        Assert.Contains("Z RAPORU", cikti)
        ' Checking that no X heading appears keeps the Z button from passing by also printing an X
        ' report.
        Assert.DoesNotContain("X RAPORU", cikti)
    End Sub

    <Fact>
    Sub Fis_iptali_acik_fisi_iptal_eder_ve_okumayi_surdurur()
        Dim f As FormTray = Nothing
        Dim cikti = Yazilan(Sub()
                                f = Pencere()
                                ' TimerOku is turned off before setup so that the final assertion
                                ' shows the cancel click itself switches it back on.
                                f.TimerOku.Enabled = False
                                f.dll.openReceipt(1, False)
                                f.btnFisIptal.PerformClick()
                            End Sub)
        Assert.Contains("FIS IPTAL", cikti)
        ' An empty getStatus result is taken as proof that the receipt opened above no longer
        ' exists.
        Assert.Empty(f.dll.getStatus())
        Assert.True(f.TimerOku.Enabled)
    End Sub

    <Fact>
    Sub Son_fisi_yeniden_yazdirir()
        Dim cikti = Yazilan(Sub() Pencere().btnSonFis.PerformClick())
        Assert.Contains("KOPYA", cikti)
    End Sub

    <Fact>
    Sub Banka_modu()
        Dim f As FormTray = Nothing
        Dim durum = ""
        Dim cikti = Yazilan(Sub()
                                f = Pencere()
                                f.btnBankaModu.PerformClick()
                                ' Bekle is given a limit of 5, so the label is read only after the
                                ' window is restored or the wait ends.
                                Bekle(Function() f.WindowState = FormWindowState.Normal, 5)
                                durum = f.lblDurum.Text
                            End Sub)
        Assert.Contains("BANKA MENUSU", cikti)
        Assert.Equal(FormWindowState.Normal, f.WindowState)
        Assert.Equal("Bağlantı Kuruldu...", durum)
        Assert.True(f.TimerOku.Enabled)
    End Sub
End Class
