Public Class DokumTestleri
    <Fact>
    Sub Fis_iki_satir_indirim_ve_nakitle_yazdirilir_numaralar_yazilir()
        Calistir(Sub() Pencere())
        Hazirla()
        ' Lines are stock:price:quantity and payments are code:amount; the two lines make 10 + 17
        ' = 27 and the discount of 2 leaves a net of 25, matching the INDIRIM 2.00 and NAKIT 25.00
        ' lines.
        Satis(1, "FIS", "", 25, "Yılmaz", 2, "1:10:1;2:17:1", "N:25")
        Dim cikti = Yazdir(1)
        Assert.Contains("OKC| FIS ACILDI", cikti)
        Assert.Contains("OKC| SATIS ELMA 1 x 10.00 KDV1112", cikti)
        Assert.Contains("OKC| SATIS ARMUT 1 x 17.00 KDV1112", cikti)
        Assert.Contains("OKC| INDIRIM İSK 2.00", cikti)
        Assert.Contains("OKC| NAKIT 25.00", cikti)
        Assert.Contains("OKC| FIS KAPANDI", cikti)
        Dim k = Kayit(1)
        ' The serial number, receipt number and report number reported by the register are written
        ' back into the queue row.
        Assert.Equal("STUB0000001", k("SeriNo"))
        Assert.True(k("FisNo") > 0)
        Assert.True(k("ZRepNo") > 0)
        Assert.False(IsDBNull(k("EkuNo")))
    End Sub

    <Fact>
    Sub Limit_ustu_satis_FN_numarasiyla_fatura_olur()
        Calistir(Sub() Pencere())
        Hazirla()
        ' 1500 is above the limit of 1000 set by Hazirla, and the surname carries FN:4711, so the
        ' sale prints as an invoice with that number and both the sale and its line rows are
        ' switched to FAT.
        Satis(2, "FIS", "", 1500, "Demir FN:4711", 0, "1:1500:1", "N:1500")
        Dim cikti = Yazdir(2)
        Assert.Contains("OKC| FATURA ACILDI", cikti)
        Assert.Contains("OKC| FATURA ACILDI 2026-12-14 1234567890 4711 TIP:1", cikti)
        Assert.DoesNotContain("FIS ACILDI", cikti)
        Assert.Equal("FAT", Oku("select sHareketTipi from tbAlisVeris where nAlisVerisID=2").Rows(0)(0))
        Assert.Equal("FAT", Oku("select sHareketTipi from tbStokFisiDetayi where nAlisVerisID=2").Rows(0)(0))
    End Sub

    <Fact>
    Sub EFatura_siparisi_reyonla_ve_sinif_adiyla_satilir()
        Calistir(Sub() Pencere())
        Hazirla()
        FisUrunBilg.SinifVarmi = True
        FisUrunBilg.StokSinifi = "Sinif01"
        ' The "SK" type takes its lines from tbAlisVerisSiparis; with SinifVarmi on, each line
        ' also prints the class name MEYVE, which is linked to both stocks through tbStokSinifi
        ' and tbSSinif1.
        Satis(3, "EFT", "SK", 30, "Kara", 0, "1:12:1;2:18:1", "N:30")
        Dim cikti = Yazdir(3)
        Assert.Contains("TUR:2", cikti)
        Assert.Contains("OKC| DEPT 1112 ELMA MEYVE 1 x 12.00", cikti)
        Assert.Contains("OKC| DEPT 1112 ARMUT MEYVE 1 x 18.00", cikti)
        Assert.Contains("OKC| FIS KAPANDI", cikti)
    End Sub

    <Fact>
    Sub Kart_onayi_kaydedilir_diger_odemeyle_birlikte()
        Calistir(Sub() Pencere())
        Hazirla()
        Satis(4, "FIS", "", 120, "Ak", 0, "1:120:1", "K:100;C:20")
        Dim cikti = Yazdir(4)
        Assert.Contains("OKC| KART ONAY 100.00", cikti)
        Assert.Contains("OKC| ODEME 14 20.00", cikti)
        ' Only the card part of the split payment gets an approval row, and there must be exactly
        ' one.
        Dim kk = Oku("select * from belvonix_okc_KKOdeme where nAlisverisID=@p0", 4)
        Assert.Equal("0062", kk.Rows.Cast(Of DataRow).Single()("BankID"))
    End Sub

    <Fact>
    Sub Reddedilen_kart_nakit_secilince_nakit_odenir()
        Calistir(Sub() Pencere())
        Hazirla()
        Environment.SetEnvironmentVariable("OKC_KART_RED", "1")
        Try
            Satis(5, "FIS", "", 50, "Can", 0, "1:50:1", "K:50")
            ' Answering No to the refusal prompt chooses cash, so the payment row becomes N and no
            ' card approval row is left.
            Dim cikti = Yazdir(5, Sub(f) f.DialogResult = DialogResult.No)
            Assert.Contains("OKC| KART RED", cikti)
            Assert.Contains("OKC| NAKIT 50.00", cikti)
            Assert.Equal("N", Oku("select sOdemeSekli from tbOdeme where nAlisVerisID=5").Rows(0)(0))
            Assert.Equal(0, Oku("select * from belvonix_okc_KKOdeme where nAlisverisID=5").Rows.Count)
        Finally
            Environment.SetEnvironmentVariable("OKC_KART_RED", Nothing)
        End Try
    End Sub

    <Fact>
    Sub Reddedilen_kart_iptal_secilince_fis_iptal_edilir_ve_eksik_kalir()
        Calistir(Sub() Pencere())
        Hazirla()
        Environment.SetEnvironmentVariable("OKC_KART_RED", "1")
        Try
            Satis(7, "FIS", "", 60, "Er", 0, "1:60:1", "K:60")
            Dim cikti = Yazilan(Sub()
                                    Dim f = Pencere()
                                    Yanitla(Sub(m) m.DialogResult = DialogResult.Cancel)
                                    f.tcMenu.SelectedTab = f.tpOkcIslem
                                    ' Waits both for the cancel line and for the timer to be
                                    ' enabled again, which shows that reading went on after the
                                    ' cancel.
                                    Bekle(Function() Ekran.Cikti.ToString().Contains("OKC| FIS IPTAL") AndAlso f.TimerOku.Enabled)
                                    f.tcMenu.SelectedTab = f.tpEksikFis
                                    Assert.Contains(f.dgv1.Rows.Cast(Of DataGridViewRow), Function(r) CInt(r.Cells("AlisVerisID").Value) = 7)
                                End Sub)
            Assert.Contains("OKC| FIS IPTAL", cikti)
            Dim k = Kayit(7)
            ' The cancelled sale stays incomplete: Tamamlandi is 0 and no receipt number is set.
            Assert.Equal(0, CInt(k("Tamamlandi")))
            Assert.True(IsDBNull(k("FisNo")))
        Finally
            Environment.SetEnvironmentVariable("OKC_KART_RED", Nothing)
        End Try
    End Sub

    <Fact>
    Sub Kasiyeri_bulunmayan_satis_hatayi_gosterir_ve_okuma_surer()
        Calistir(Sub() Pencere())
        Hazirla()
        ' With no cashier row the sale fails, and the status first shows the error and then the
        ' unfinished receipt.
        Oku("delete from tbKasiyer")
        Satis(8, "FIS", "", 30, "Su", 0, "1:30:1", "N:30")
        Calistir(Sub()
                     Dim f = Pencere()
                     f.tcMenu.SelectedTab = f.tpOkcIslem
                     Assert.True(Bekle(Function() f.lblDurum.Text.StartsWith("Hata : ")))
                     Assert.True(Bekle(Function() f.lblDurum.Text.StartsWith("Tamamlanmamış Fiş Var")))
                     Yaz("tbKasiyer", "K1", "Ayşe", "Kaya")
                     ' After the cashier is written back and btnFisIptal is clicked, the next
                     ' Yazdir prints sale 8 through to the end.
                     f.btnFisIptal.PerformClick()
                 End Sub)
        Assert.Contains("OKC| FIS KAPANDI", Yazdir(8))
    End Sub

    <Fact>
    Sub Eksik_belge_listelenir_ve_tekrar_gonderilince_yazdirilir()
        Calistir(Sub()
                     Dim f = Pencere()
                     Hazirla()
                     Satis(6, "FIS", "", 40, "Öz", 0, "1:40:1", "N:40")
                     ' Durum=1 with a uniq_num set puts the sale into the incomplete list.
                     Oku("update belvonix_okc_kayit set Durum=1, uniq_num='yarim' where alisverisID=@p0", 6)
                     f.tcMenu.SelectedTab = f.tpEksikFis
                     Dim satir = f.dgv1.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("AlisVerisID").Value) = 6)
                     Assert.Equal("Perakende Fiş", satir.Cells("IslemTipi").Value)
                     ' The customer column joins the first name written by Satis with the surname.
                     Assert.Equal("Ali Öz", satir.Cells("Musteri").Value)
                     f.dgv1.CurrentCell = satir.Cells("lFaturaNo")
                     f.btnSecileniGonder.PerformClick()
                     ' Sending the selected row resets Durum to 0, and the Yazdir that follows
                     ' prints it.
                     Assert.Equal(0, CInt(Kayit(6)("Durum")))
                 End Sub)
        Assert.Contains("OKC| FIS KAPANDI", Yazdir(6))
    End Sub
End Class
