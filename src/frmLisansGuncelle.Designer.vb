<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLisansGuncelle
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLisansNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSeriNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtKayitKodu = New System.Windows.Forms.TextBox()
        Me.cmdGuncelle = New System.Windows.Forms.Button()
        Me.cmdIptal = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Lisans No:"
        Me.txtLisansNo.Location = New System.Drawing.Point(118, 12)
        Me.txtLisansNo.Size = New System.Drawing.Size(220, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Seri No:"
        Me.txtSeriNo.Location = New System.Drawing.Point(118, 38)
        Me.txtSeriNo.ReadOnly = True
        Me.txtSeriNo.Size = New System.Drawing.Size(220, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Yeni Kayıt Kodu:"
        Me.txtKayitKodu.Location = New System.Drawing.Point(118, 64)
        Me.txtKayitKodu.Size = New System.Drawing.Size(220, 20)
        Me.cmdGuncelle.Location = New System.Drawing.Point(182, 96)
        Me.cmdGuncelle.Size = New System.Drawing.Size(75, 25)
        Me.cmdGuncelle.Text = "Güncelle"
        Me.cmdIptal.Location = New System.Drawing.Point(263, 96)
        Me.cmdIptal.Size = New System.Drawing.Size(75, 25)
        Me.cmdIptal.Text = "İptal"
        Me.AcceptButton = Me.cmdGuncelle
        Me.CancelButton = Me.cmdIptal
        Me.ClientSize = New System.Drawing.Size(350, 133)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtLisansNo, Me.Label2, Me.txtSeriNo, Me.Label3, Me.txtKayitKodu, Me.cmdGuncelle, Me.cmdIptal})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLisansGuncelle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lisans Güncelle"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLisansNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKayitKodu As System.Windows.Forms.TextBox
    Friend WithEvents cmdGuncelle As System.Windows.Forms.Button
    Friend WithEvents cmdIptal As System.Windows.Forms.Button
End Class
