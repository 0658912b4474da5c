''' <summary>
''' Edits the four ErpAyar fields that conn(False) joins into its connection string. Load fills the
''' text boxes from them, and the save button writes them back, trimming only Sunucu and Veritabani,
''' then calls ConfigOlustur and closes.
''' </summary>
Public Class frmAyarBaglanti
    Private Sub frmAyarBaglanti_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSunucu.Text = ErpAyar.Sunucu
        txtVeritabani.Text = ErpAyar.Veritabani
        txtKullanici.Text = ErpAyar.Kullanici
        txtParola.Text = ErpAyar.Parola
    End Sub

    Private Sub btnKaydet_Click(sender As Object, e As EventArgs) Handles btnKaydet.Click
        ErpAyar.Sunucu = Trim(txtSunucu.Text)
        ErpAyar.Veritabani = Trim(txtVeritabani.Text)
        ErpAyar.Kullanici = txtKullanici.Text
        ErpAyar.Parola = txtParola.Text
        ConfigOlustur()
        Me.Close()
    End Sub
End Class
