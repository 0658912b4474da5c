''' <summary>
''' Checks that settings survive a write-then-read round trip through the config file without the
''' password appearing in its text, that the connection and general dialogs save through the main
''' window's menus, and that the update check compares a served version with the local one. Each UI
''' test runs on the shared UI thread through Calistir and arms Yanitla before clicking the menu
''' item, because the dialog opens modally and blocks the click. The UI tests end with Hazirla and
''' ConfigOlustur so later tests start again from the settings the printing tests expect.
''' </summary>
Public Class AyarTestleri
    <Fact>
    Sub Ayarlar_yazilip_okununca_ayni_kalir_parola_acik_yazilmaz()
        Calistir(Sub()
                     Pencere()
                     ErpAyar.Sunucu = "erp.local" : ErpAyar.Kullanici = "kul" : ErpAyar.Parola = "gizli1"
                     ErpAyar.eArsivmi = True : ErpAyar.FisLimit = 2500.5D : FisUrunBilg.StokSinifi = "Sinif02"
                     ConfigOlustur()
                     Assert.DoesNotContain("gizli1", ConfigMetni())
                     ' Every field is cleared before ConfigOku, so each assert below can only pass
                     ' if the value really came back from the file.
                     ErpAyar.Sunucu = "" : ErpAyar.Kullanici = "" : ErpAyar.Parola = ""
                     ErpAyar.eArsivmi = False : ErpAyar.FisLimit = 0 : FisUrunBilg.StokSinifi = ""
                     ConfigOku()
                     Assert.Equal("erp.local", ErpAyar.Sunucu)
                     Assert.Equal("kul", ErpAyar.Kullanici)
                     Assert.Equal("gizli1", ErpAyar.Parola)
                     Assert.True(ErpAyar.eArsivmi)
                     Assert.Equal(2500.5D, ErpAyar.FisLimit)
                     Assert.Equal("Sinif02", FisUrunBilg.StokSinifi)
                     ' Decrypting with a key other than the one used to encrypt must give an empty
                     ' string, not the text and not an exception.
                     Assert.Equal("", Crypto.Decrypt(Crypto.Encrypt("gizli1", "BASKA"), "CONFIG_ENCRYPTION_KEY"))
                     ' Puts back the shared test settings and rewrites the file, so the values set
                     ' above do not leak into other tests.
                     Hazirla()
                     ConfigOlustur()
                 End Sub)
    End Sub

    <Fact>
    Sub Guncelleme_yeni_surumu_bulur_ve_dosyayi_indirir()
        Dim l As New Net.HttpListener
        Dim port = New Random().Next(20000, 40000)
        l.Prefixes.Add("http://127.0.0.1:" & port & "/quasaFen/")
        l.Start()
        Dim sunulan = "1.1"
        ' Answers every request on a background thread: a path ending in Version.info gets the
        ' current value of sunulan and any other path gets a fixed body; the loop ends when
        ' GetContext throws after the listener is stopped or closed.
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim c = l.GetContext()
                                                  Dim veri = Text.Encoding.UTF8.GetBytes(If(c.Request.Url.AbsolutePath.EndsWith("Version.info"), sunulan, "guncelleyici"))
                                                  c.Response.OutputStream.Write(veri, 0, veri.Length)
                                                  c.Response.Close()
                                              Loop
                                          Catch ex As Exception
                                          End Try
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Try
            ' The local version is 1.0, so a served 1.1 must count as newer (True) and a served
            ' 1.0 must not (False).
            File.WriteAllText(Path.Combine(Application.StartupPath, "Version.info"), "1.0")
            mdlAyar.WebPath = "http://127.0.0.1:" & port & "/quasaFen"
            Assert.True(Version_Kontrol())
            sunulan = "1.0"
            Assert.False(Version_Kontrol())
            ' The downloaded file is written to the startup folder with the served body as its
            ' content.
            Assert.True(Dosya_indir("obrefenUpdate3.exe"))
            Assert.Equal("guncelleyici", File.ReadAllText(Path.Combine(Application.StartupPath, "obrefenUpdate3.exe")))
            ' Once the listener is stopped nothing answers, so the check must return False even
            ' though 9.9 would be newer.
            l.Stop()
            sunulan = "9.9"
            Assert.False(Version_Kontrol())
        Finally
            l.Close()
            ' Restores the unreachable address Pencere uses, so no other test reaches a server.
            mdlAyar.WebPath = "http://127.0.0.1:1/quasaFen"
        End Try
    End Sub

    <Fact>
    Sub Baglanti_ayari_menuden_kaydedilir()
        Calistir(Sub()
                     Dim f = Pencere()
                     Yanitla(Sub(frm)
                                 Dim b = CType(frm, frmAyarBaglanti)
                                 ' The dialog opens already filled from the current settings.
                                 Assert.Equal(ErpAyar.Sunucu, b.txtSunucu.Text)
                                 b.txtVeritabani.Text = "erp2" : b.txtKullanici.Text = "kasa" : b.txtParola.Text = "gizli2"
                                 b.btnKaydet.PerformClick()
                             End Sub)
                     f.BaglantıToolStripMenuItem.PerformClick()
                     Assert.Contains("<Database>erp2</Database>", ConfigMetni())
                     Assert.DoesNotContain("gizli2", ConfigMetni())
                     ' Only the password is cleared, so the assert below shows that it is read
                     ' back from the file even though it is not stored there as plain text.
                     ErpAyar.Parola = ""
                     ConfigOku()
                     Assert.Equal("kasa", ErpAyar.Kullanici)
                     Assert.Equal("gizli2", ErpAyar.Parola)
                     Hazirla()
                     ConfigOlustur()
                 End Sub)
    End Sub

    <Fact>
    Sub Genel_ayar_menuden_kaydedilir_ve_windows_baslangicini_ekler_kaldirir()
        ' The value is deleted first, so the first pass of the loop starts with it absent.
        Dim run = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        run.DeleteValue("quasaFen", False)
        Calistir(Sub()
                     Dim f = Pencere()
                     ' Saving with the box checked and then unchecked must first add and then
                     ' remove the Run value.
                     For Each baslat In {True, False}
                         Yanitla(Sub(frm)
                                     Dim g = CType(frm, frmAyarGenel)
                                     g.txtOKCSeriNo.Text = "AB123"
                                     g.txtFisLimit.Text = "750"
                                     g.chkWindowsBaslangic.Checked = baslat
                                     g.btnKaydet.PerformClick()
                                 End Sub)
                         f.GenelToolStripMenuItem.PerformClick()
                         Assert.Equal(baslat, run.GetValue("quasaFen") IsNot Nothing)
                     Next
                     Assert.Contains("<OKCSeriNo>AB123</OKCSeriNo>", ConfigMetni())
                     ErpAyar.FisLimit = 0
                     ConfigOku()
                     Assert.Equal(750D, ErpAyar.FisLimit)
                     ' The document type set by Hazirla must survive the general dialog's save and
                     ' the reread.
                     Assert.Equal("FIS", ErpAyar.FisTipi)
                     Hazirla()
                     ConfigOlustur()
                 End Sub)
    End Sub
End Class
