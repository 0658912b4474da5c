<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAyarGenel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFisTipi = New System.Windows.Forms.TextBox()
        Me.txtFaturaTipi = New System.Windows.Forms.TextBox()
        Me.txteFaturaTipi = New System.Windows.Forms.TextBox()
        Me.txtKasaKodu = New System.Windows.Forms.TextBox()
        Me.txtFisLimit = New System.Windows.Forms.TextBox()
        Me.txtYazici = New System.Windows.Forms.TextBox()
        Me.txtVergiNo = New System.Windows.Forms.TextBox()
        Me.txtOKCSeriNo = New System.Windows.Forms.TextBox()
        Me.txtStokSinifi = New System.Windows.Forms.TextBox()
        Me.chkeArsivmi = New System.Windows.Forms.CheckBox()
        Me.chkIskontoGorunmesin = New System.Windows.Forms.CheckBox()
        Me.chkWindowsBaslangic = New System.Windows.Forms.CheckBox()
        Me.chkKodVarmi = New System.Windows.Forms.CheckBox()
        Me.chkAciklamaVarmi = New System.Windows.Forms.CheckBox()
        Me.chkSinifVarmi = New System.Windows.Forms.CheckBox()
        Me.btnKaydet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Fiş Tipi"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Fatura Tipi"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "e-Fatura Tipi"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Kasa Kodu"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.Text = "Fiş Limiti"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Label6.Text = "Yazıcı"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Label7.Text = "Firma Vergi No"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 197)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 20)
        Me.Label8.Text = "ÖKC Seri No"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 223)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 20)
        Me.Label9.Text = "Stok Sınıfı"
        '
        'txtFisTipi
        '
        Me.txtFisTipi.Location = New System.Drawing.Point(128, 12)
        Me.txtFisTipi.Name = "txtFisTipi"
        Me.txtFisTipi.Size = New System.Drawing.Size(160, 20)
        Me.txtFisTipi.TabIndex = 0
        '
        'txtFaturaTipi
        '
        Me.txtFaturaTipi.Location = New System.Drawing.Point(128, 38)
        Me.txtFaturaTipi.Name = "txtFaturaTipi"
        Me.txtFaturaTipi.Size = New System.Drawing.Size(160, 20)
        Me.txtFaturaTipi.TabIndex = 1
        '
        'txteFaturaTipi
        '
        Me.txteFaturaTipi.Location = New System.Drawing.Point(128, 64)
        Me.txteFaturaTipi.Name = "txteFaturaTipi"
        Me.txteFaturaTipi.Size = New System.Drawing.Size(160, 20)
        Me.txteFaturaTipi.TabIndex = 2
        '
        'txtKasaKodu
        '
        Me.txtKasaKodu.Location = New System.Drawing.Point(128, 90)
        Me.txtKasaKodu.Name = "txtKasaKodu"
        Me.txtKasaKodu.Size = New System.Drawing.Size(160, 20)
        Me.txtKasaKodu.TabIndex = 3
        '
        'txtFisLimit
        '
        Me.txtFisLimit.Location = New System.Drawing.Point(128, 116)
        Me.txtFisLimit.Name = "txtFisLimit"
        Me.txtFisLimit.Size = New System.Drawing.Size(160, 20)
        Me.txtFisLimit.TabIndex = 4
        '
        'txtYazici
        '
        Me.txtYazici.Location = New System.Drawing.Point(128, 142)
        Me.txtYazici.Name = "txtYazici"
        Me.txtYazici.Size = New System.Drawing.Size(160, 20)
        Me.txtYazici.TabIndex = 5
        '
        'txtVergiNo
        '
        Me.txtVergiNo.Location = New System.Drawing.Point(128, 168)
        Me.txtVergiNo.Name = "txtVergiNo"
        Me.txtVergiNo.Size = New System.Drawing.Size(160, 20)
        Me.txtVergiNo.TabIndex = 6
        '
        'txtOKCSeriNo
        '
        Me.txtOKCSeriNo.Location = New System.Drawing.Point(128, 194)
        Me.txtOKCSeriNo.Name = "txtOKCSeriNo"
        Me.txtOKCSeriNo.Size = New System.Drawing.Size(160, 20)
        Me.txtOKCSeriNo.TabIndex = 7
        '
        'txtStokSinifi
        '
        Me.txtStokSinifi.Location = New System.Drawing.Point(128, 220)
        Me.txtStokSinifi.Name = "txtStokSinifi"
        Me.txtStokSinifi.Size = New System.Drawing.Size(160, 20)
        Me.txtStokSinifi.TabIndex = 8
        '
        'chkeArsivmi
        '
        Me.chkeArsivmi.Location = New System.Drawing.Point(128, 246)
        Me.chkeArsivmi.Name = "chkeArsivmi"
        Me.chkeArsivmi.Size = New System.Drawing.Size(160, 20)
        Me.chkeArsivmi.TabIndex = 9
        Me.chkeArsivmi.Text = "e-Arşiv"
        Me.chkeArsivmi.UseVisualStyleBackColor = True
        '
        'chkIskontoGorunmesin
        '
        Me.chkIskontoGorunmesin.Location = New System.Drawing.Point(128, 270)
        Me.chkIskontoGorunmesin.Name = "chkIskontoGorunmesin"
        Me.chkIskontoGorunmesin.Size = New System.Drawing.Size(160, 20)
        Me.chkIskontoGorunmesin.TabIndex = 10
        Me.chkIskontoGorunmesin.Text = "İskonto Görünmesin"
        Me.chkIskontoGorunmesin.UseVisualStyleBackColor = True
        '
        'chkWindowsBaslangic
        '
        Me.chkWindowsBaslangic.Location = New System.Drawing.Point(128, 294)
        Me.chkWindowsBaslangic.Name = "chkWindowsBaslangic"
        Me.chkWindowsBaslangic.Size = New System.Drawing.Size(160, 20)
        Me.chkWindowsBaslangic.TabIndex = 11
        Me.chkWindowsBaslangic.Text = "Windows ile Başlat"
        Me.chkWindowsBaslangic.UseVisualStyleBackColor = True
        '
        'chkKodVarmi
        '
        Me.chkKodVarmi.Location = New System.Drawing.Point(128, 318)
        Me.chkKodVarmi.Name = "chkKodVarmi"
        Me.chkKodVarmi.Size = New System.Drawing.Size(160, 20)
        Me.chkKodVarmi.TabIndex = 12
        Me.chkKodVarmi.Text = "Satırda Stok Kodu"
        Me.chkKodVarmi.UseVisualStyleBackColor = True
        '
        'chkAciklamaVarmi
        '
        Me.chkAciklamaVarmi.Location = New System.Drawing.Point(128, 342)
        Me.chkAciklamaVarmi.Name = "chkAciklamaVarmi"
        Me.chkAciklamaVarmi.Size = New System.Drawing.Size(160, 20)
        Me.chkAciklamaVarmi.TabIndex = 13
        Me.chkAciklamaVarmi.Text = "Satırda Açıklama"
        Me.chkAciklamaVarmi.UseVisualStyleBackColor = True
        '
        'chkSinifVarmi
        '
        Me.chkSinifVarmi.Location = New System.Drawing.Point(128, 366)
        Me.chkSinifVarmi.Name = "chkSinifVarmi"
        Me.chkSinifVarmi.Size = New System.Drawing.Size(160, 20)
        Me.chkSinifVarmi.TabIndex = 14
        Me.chkSinifVarmi.Text = "Satırda Sınıf Adı"
        Me.chkSinifVarmi.UseVisualStyleBackColor = True
        '
        'btnKaydet
        '
        Me.btnKaydet.Location = New System.Drawing.Point(188, 398)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(100, 28)
        Me.btnKaydet.TabIndex = 15
        Me.btnKaydet.Text = "Kaydet"
        Me.btnKaydet.UseVisualStyleBackColor = True
        '
        'frmAyarGenel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 438)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtFisTipi)
        Me.Controls.Add(Me.txtFaturaTipi)
        Me.Controls.Add(Me.txteFaturaTipi)
        Me.Controls.Add(Me.txtKasaKodu)
        Me.Controls.Add(Me.txtFisLimit)
        Me.Controls.Add(Me.txtYazici)
        Me.Controls.Add(Me.txtVergiNo)
        Me.Controls.Add(Me.txtOKCSeriNo)
        Me.Controls.Add(Me.txtStokSinifi)
        Me.Controls.Add(Me.chkeArsivmi)
        Me.Controls.Add(Me.chkIskontoGorunmesin)
        Me.Controls.Add(Me.chkWindowsBaslangic)
        Me.Controls.Add(Me.chkKodVarmi)
        Me.Controls.Add(Me.chkAciklamaVarmi)
        Me.Controls.Add(Me.chkSinifVarmi)
        Me.Controls.Add(Me.btnKaydet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAyarGenel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Genel Ayarlar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFisTipi As System.Windows.Forms.TextBox
    Friend WithEvents txtFaturaTipi As System.Windows.Forms.TextBox
    Friend WithEvents txteFaturaTipi As System.Windows.Forms.TextBox
    Friend WithEvents txtKasaKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtFisLimit As System.Windows.Forms.TextBox
    Friend WithEvents txtYazici As System.Windows.Forms.TextBox
    Friend WithEvents txtVergiNo As System.Windows.Forms.TextBox
    Friend WithEvents txtOKCSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents txtStokSinifi As System.Windows.Forms.TextBox
    Friend WithEvents chkeArsivmi As System.Windows.Forms.CheckBox
    Friend WithEvents chkIskontoGorunmesin As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowsBaslangic As System.Windows.Forms.CheckBox
    Friend WithEvents chkKodVarmi As System.Windows.Forms.CheckBox
    Friend WithEvents chkAciklamaVarmi As System.Windows.Forms.CheckBox
    Friend WithEvents chkSinifVarmi As System.Windows.Forms.CheckBox
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
End Class
