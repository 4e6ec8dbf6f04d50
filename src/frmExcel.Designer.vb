<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcel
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcel))
        Me.cmdSablon = New System.Windows.Forms.Button()
        Me.txtDosya = New System.Windows.Forms.TextBox()
        Me.chkAdiSoyadi = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdIptal = New System.Windows.Forms.Button()
        Me.cmdTamam = New System.Windows.Forms.Button()
        Me.cmdDosya = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ofdExcel = New System.Windows.Forms.OpenFileDialog()
        Me.chkOkul = New System.Windows.Forms.CheckBox()
        Me.chkNumaraKontrol = New System.Windows.Forms.CheckBox()
        Me.lblDurum = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdSablon
        '
        Me.cmdSablon.Location = New System.Drawing.Point(563, 46)
        Me.cmdSablon.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSablon.Name = "cmdSablon"
        Me.cmdSablon.Size = New System.Drawing.Size(134, 55)
        Me.cmdSablon.TabIndex = 51
        Me.cmdSablon.Text = "Boş Şablon Oluştur"
        Me.cmdSablon.UseVisualStyleBackColor = True
        '
        'txtDosya
        '
        Me.txtDosya.Location = New System.Drawing.Point(67, 13)
        Me.txtDosya.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDosya.Name = "txtDosya"
        Me.txtDosya.Size = New System.Drawing.Size(593, 24)
        Me.txtDosya.TabIndex = 41
        '
        'chkAdiSoyadi
        '
        Me.chkAdiSoyadi.AutoSize = True
        Me.chkAdiSoyadi.Location = New System.Drawing.Point(67, 49)
        Me.chkAdiSoyadi.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAdiSoyadi.Name = "chkAdiSoyadi"
        Me.chkAdiSoyadi.Size = New System.Drawing.Size(196, 22)
        Me.chkAdiSoyadi.TabIndex = 46
        Me.chkAdiSoyadi.Text = "Ad ve Soyad aynı hücrede"
        Me.chkAdiSoyadi.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(11, 110)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(544, 98)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'cmdIptal
        '
        Me.cmdIptal.Image = CType(resources.GetObject("cmdIptal.Image"), System.Drawing.Image)
        Me.cmdIptal.Location = New System.Drawing.Point(563, 110)
        Me.cmdIptal.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdIptal.Name = "cmdIptal"
        Me.cmdIptal.Padding = New System.Windows.Forms.Padding(0, 0, 22, 0)
        Me.cmdIptal.Size = New System.Drawing.Size(134, 55)
        Me.cmdIptal.TabIndex = 44
        Me.cmdIptal.Text = "İptal"
        Me.cmdIptal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIptal.UseVisualStyleBackColor = True
        '
        'cmdTamam
        '
        Me.cmdTamam.Image = CType(resources.GetObject("cmdTamam.Image"), System.Drawing.Image)
        Me.cmdTamam.Location = New System.Drawing.Point(563, 174)
        Me.cmdTamam.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdTamam.Name = "cmdTamam"
        Me.cmdTamam.Padding = New System.Windows.Forms.Padding(15, 0, 8, 0)
        Me.cmdTamam.Size = New System.Drawing.Size(134, 55)
        Me.cmdTamam.TabIndex = 43
        Me.cmdTamam.Text = "Tamam"
        Me.cmdTamam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdTamam.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTamam.UseVisualStyleBackColor = True
        '
        'cmdDosya
        '
        Me.cmdDosya.Location = New System.Drawing.Point(659, 12)
        Me.cmdDosya.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDosya.Name = "cmdDosya"
        Me.cmdDosya.Size = New System.Drawing.Size(38, 26)
        Me.cmdDosya.TabIndex = 42
        Me.cmdDosya.Text = "..."
        Me.cmdDosya.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 17)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 18)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Dosya:"
        '
        'ofdExcel
        '
        Me.ofdExcel.Filter = "Excel Files (*.xls;*.xlsx)|*.xls;*.xlsx"
        '
        'chkOkul
        '
        Me.chkOkul.AutoSize = True
        Me.chkOkul.Location = New System.Drawing.Point(289, 49)
        Me.chkOkul.Name = "chkOkul"
        Me.chkOkul.Size = New System.Drawing.Size(200, 22)
        Me.chkOkul.TabIndex = 52
        Me.chkOkul.Text = "Okul bilgilerini dosyadan al"
        Me.chkOkul.UseVisualStyleBackColor = True
        '
        'chkNumaraKontrol
        '
        Me.chkNumaraKontrol.AutoSize = True
        Me.chkNumaraKontrol.Location = New System.Drawing.Point(67, 79)
        Me.chkNumaraKontrol.Margin = New System.Windows.Forms.Padding(4)
        Me.chkNumaraKontrol.Name = "chkNumaraKontrol"
        Me.chkNumaraKontrol.Size = New System.Drawing.Size(351, 22)
        Me.chkNumaraKontrol.TabIndex = 53
        Me.chkNumaraKontrol.Text = "Aynı numaraya sahip öğrencileri eklemeye izin ver"
        Me.chkNumaraKontrol.UseVisualStyleBackColor = True
        '
        'lblDurum
        '
        Me.lblDurum.AutoSize = True
        Me.lblDurum.Location = New System.Drawing.Point(14, 212)
        Me.lblDurum.Name = "lblDurum"
        Me.lblDurum.Size = New System.Drawing.Size(20, 18)
        Me.lblDurum.TabIndex = 54
        Me.lblDurum.Text = "   "
        '
        'frmExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 235)
        Me.Controls.Add(Me.lblDurum)
        Me.Controls.Add(Me.chkNumaraKontrol)
        Me.Controls.Add(Me.chkOkul)
        Me.Controls.Add(Me.cmdSablon)
        Me.Controls.Add(Me.txtDosya)
        Me.Controls.Add(Me.chkAdiSoyadi)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdDosya)
        Me.Controls.Add(Me.cmdIptal)
        Me.Controls.Add(Me.cmdTamam)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmExcel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "a"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDosya As System.Windows.Forms.TextBox
    Friend WithEvents chkAdiSoyadi As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdIptal As System.Windows.Forms.Button
    Friend WithEvents cmdTamam As System.Windows.Forms.Button
    Friend WithEvents cmdDosya As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ofdExcel As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSablon As System.Windows.Forms.Button
    Friend WithEvents chkOkul As System.Windows.Forms.CheckBox
    Friend WithEvents chkNumaraKontrol As System.Windows.Forms.CheckBox
    Friend WithEvents lblDurum As System.Windows.Forms.Label

End Class
