''' <summary>
''' Checks FormTray's startup, its close-to-tray behaviour and its test button, running form work
''' inside Calistir and waiting on conditions with Bekle. The last test changes the shared
''' GenAyar.VergiNo and rebuilds the config, so its Finally block resets both and later tests do not
''' inherit the TEST value.
''' </summary>
Public Class PencereTestleri
    <Fact>
    Sub Baslatma_ayarlari_yazar_ve_okcye_baglanir()
        Dim f As FormTray = Nothing
        Calistir(Sub() f = Pencere())
        ' IlkConfig is inspected after the form is built, expecting a Kontrol1 element and a
        ' FisLimit of zero.
        Assert.Contains("<Kontrol1>", IlkConfig)
        Assert.Contains("<FisLimit>0</FisLimit>", IlkConfig)
        Assert.StartsWith("quasaFen Version : ", f.Text)
        Assert.True(f.tcMenu.Enabled)
        Assert.True(f.TimerOku.Enabled)
        Dim durum = ""
        Calistir(Sub()
                     ' This wait has no limit argument, unlike the 5 passed elsewhere.
                     Bekle(Function() f.lblDurum.Text.Contains("Döküme Kalan Zaman"))
                     durum = f.lblDurum.Text
                 End Sub)
        Assert.Contains("Döküme Kalan Zaman", durum)
    End Sub

    <Fact>
    Sub Kapatmak_bildirim_simgesine_kucultur()
        Calistir(Sub()
                     Dim f = Pencere()
                     f.Close()
                     ' Closing should hide the form to the notification icon, not dispose it, as
                     ' the next two assertions confirm.
                     Assert.True(Bekle(Function() f.ntfy.Visible, 5))
                     Assert.False(f.ShowInTaskbar)
                     Assert.False(f.IsDisposed)
                     ' Restoring the window is expected to hide the icon again.
                     f.WindowState = FormWindowState.Normal
                     Bekle(Function() Not f.ntfy.Visible, 5)
                 End Sub)
    End Sub

    <Fact>
    Sub Test_firmasinda_test_dugmesi_frmTest_acar()
        Calistir(Sub()
                     Pencere()
                     ' The setting is changed and the config rebuilt before a new FormTray is
                     ' created, so that form starts with VergiNo set to TEST.
                     GenAyar.VergiNo = "TEST"
                     ConfigOlustur()
                     Dim f As New FormTray
                     Try
                         f.Show()
                         Assert.True(f.btnTEST.Visible)
                         Bekle(Function() f.tcMenu.Enabled)
                         f.btnTEST.PerformClick()
                         ' Single fails if zero or several frmTest windows are open, so exactly
                         ' one click-opened instance is required.
                         Dim t = Application.OpenForms.OfType(Of frmTest).Single()
                         Assert.Equal("Test", t.Text)
                         t.Close()
                     Finally
                         f.Dispose()
                         GenAyar.VergiNo = ""
                         ConfigOlustur()
                     End Try
                 End Sub)
    End Sub
End Class
