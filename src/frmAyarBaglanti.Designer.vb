<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAyarBaglanti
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
        Me.txtSunucu = New System.Windows.Forms.TextBox()
        Me.txtVeritabani = New System.Windows.Forms.TextBox()
        Me.txtKullanici = New System.Windows.Forms.TextBox()
        Me.txtParola = New System.Windows.Forms.TextBox()
        Me.btnKaydet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Sunucu"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Veritabanı"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Kullanıcı"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 20)
        Me.Label4.Text = "Parola"
        '
        'txtSunucu
        '
        Me.txtSunucu.Location = New System.Drawing.Point(108, 12)
        Me.txtSunucu.Name = "txtSunucu"
        Me.txtSunucu.Size = New System.Drawing.Size(180, 20)
        Me.txtSunucu.TabIndex = 0
        '
        'txtVeritabani
        '
        Me.txtVeritabani.Location = New System.Drawing.Point(108, 38)
        Me.txtVeritabani.Name = "txtVeritabani"
        Me.txtVeritabani.Size = New System.Drawing.Size(180, 20)
        Me.txtVeritabani.TabIndex = 1
        '
        'txtKullanici
        '
        Me.txtKullanici.Location = New System.Drawing.Point(108, 64)
        Me.txtKullanici.Name = "txtKullanici"
        Me.txtKullanici.Size = New System.Drawing.Size(180, 20)
        Me.txtKullanici.TabIndex = 2
        '
        'txtParola
        '
        Me.txtParola.Location = New System.Drawing.Point(108, 90)
        Me.txtParola.Name = "txtParola"
        Me.txtParola.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtParola.Size = New System.Drawing.Size(180, 20)
        Me.txtParola.TabIndex = 3
        '
        'btnKaydet
        '
        Me.btnKaydet.Location = New System.Drawing.Point(188, 122)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(100, 28)
        Me.btnKaydet.TabIndex = 4
        Me.btnKaydet.Text = "Kaydet"
        Me.btnKaydet.UseVisualStyleBackColor = True
        '
        'frmAyarBaglanti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 162)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSunucu)
        Me.Controls.Add(Me.txtVeritabani)
        Me.Controls.Add(Me.txtKullanici)
        Me.Controls.Add(Me.txtParola)
        Me.Controls.Add(Me.btnKaydet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAyarBaglanti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bağlantı Ayarları"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSunucu As System.Windows.Forms.TextBox
    Friend WithEvents txtVeritabani As System.Windows.Forms.TextBox
    Friend WithEvents txtKullanici As System.Windows.Forms.TextBox
    Friend WithEvents txtParola As System.Windows.Forms.TextBox
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
End Class
