''' <summary>
''' Loads fields of ErpAyar, GenAyar, FisUrunBilg and the module field Yazici into text and check
''' boxes, and the save button writes them back in the same pairs. Every text except Yazici and
''' FisLimit is trimmed. FisLimit goes through Val, which reads only a leading number, so "250abc"
''' gives 250 and "abc" gives 0. Saving calls ConfigOlustur first. Then, by the WindowsBaslangic
''' box, it calls either addcurrentkey with Application.ProductName and the executable path or
''' removecurrentkey with the product name, and finally closes the form.
''' </summary>
Public Class frmAyarGenel
    Private Sub frmAyarGenel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtFisTipi.Text = ErpAyar.FisTipi
        txtFaturaTipi.Text = ErpAyar.FaturaTipi
        txteFaturaTipi.Text = ErpAyar.eFaturaTipi
        txtKasaKodu.Text = ErpAyar.KasaKodu
        txtFisLimit.Text = ErpAyar.FisLimit
        txtYazici.Text = Yazici
        txtVergiNo.Text = GenAyar.VergiNo
        txtOKCSeriNo.Text = GenAyar.OKCSeriNo
        txtStokSinifi.Text = FisUrunBilg.StokSinifi
        chkeArsivmi.Checked = ErpAyar.eArsivmi
        chkIskontoGorunmesin.Checked = ErpAyar.IskontoGorunmesin
        chkWindowsBaslangic.Checked = GenAyar.WindowsBaslangic
        chkKodVarmi.Checked = FisUrunBilg.KodVarmi
        chkAciklamaVarmi.Checked = FisUrunBilg.AciklamaVarmi
        chkSinifVarmi.Checked = FisUrunBilg.SinifVarmi
    End Sub

    Private Sub btnKaydet_Click(sender As Object, e As EventArgs) Handles btnKaydet.Click
        ErpAyar.FisTipi = Trim(txtFisTipi.Text)
        ErpAyar.FaturaTipi = Trim(txtFaturaTipi.Text)
        ErpAyar.eFaturaTipi = Trim(txteFaturaTipi.Text)
        ErpAyar.KasaKodu = Trim(txtKasaKodu.Text)
        ErpAyar.FisLimit = Val(txtFisLimit.Text)
        Yazici = txtYazici.Text
        GenAyar.VergiNo = Trim(txtVergiNo.Text)
        GenAyar.OKCSeriNo = Trim(txtOKCSeriNo.Text)
        FisUrunBilg.StokSinifi = Trim(txtStokSinifi.Text)
        ErpAyar.eArsivmi = chkeArsivmi.Checked
        ErpAyar.IskontoGorunmesin = chkIskontoGorunmesin.Checked
        GenAyar.WindowsBaslangic = chkWindowsBaslangic.Checked
        FisUrunBilg.KodVarmi = chkKodVarmi.Checked
        FisUrunBilg.AciklamaVarmi = chkAciklamaVarmi.Checked
        FisUrunBilg.SinifVarmi = chkSinifVarmi.Checked
        ConfigOlustur()
        If GenAyar.WindowsBaslangic Then
            addcurrentkey(Application.ProductName, Application.ExecutablePath)
        Else
            removecurrentkey(Application.ProductName)
        End If
        Me.Close()
    End Sub
End Class
