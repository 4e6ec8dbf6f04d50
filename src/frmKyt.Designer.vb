<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKyt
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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKyt))
    Me.cmdKayit = New System.Windows.Forms.Button()
    Me.txtKayitKodu = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txtOwnerApp = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.txtOwner = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.cmdLisansGuncelle = New System.Windows.Forms.Button()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdKayit
    '
    Me.cmdKayit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.cmdKayit.Image = CType(resources.GetObject("cmdKayit.Image"), System.Drawing.Image)
    Me.cmdKayit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdKayit.Location = New System.Drawing.Point(553, 23)
    Me.cmdKayit.Margin = New System.Windows.Forms.Padding(4)
    Me.cmdKayit.Name = "cmdKayit"
    Me.cmdKayit.Padding = New System.Windows.Forms.Padding(0, 7, 0, 14)
    Me.cmdKayit.Size = New System.Drawing.Size(165, 88)
    Me.cmdKayit.TabIndex = 13
    Me.cmdKayit.Text = "Tamam"
    Me.cmdKayit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdKayit.UseVisualStyleBackColor = True
    '
    'txtKayitKodu
    '
    Me.txtKayitKodu.Location = New System.Drawing.Point(103, 87)
    Me.txtKayitKodu.Margin = New System.Windows.Forms.Padding(4)
    Me.txtKayitKodu.Name = "txtKayitKodu"
    Me.txtKayitKodu.Size = New System.Drawing.Size(442, 24)
    Me.txtKayitKodu.TabIndex = 12
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.Label3.Location = New System.Drawing.Point(7, 90)
    Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(94, 18)
    Me.Label3.TabIndex = 11
    Me.Label3.Text = "Kayıt Kodu:"
    '
    'txtOwnerApp
    '
    Me.txtOwnerApp.Location = New System.Drawing.Point(103, 55)
    Me.txtOwnerApp.Margin = New System.Windows.Forms.Padding(4)
    Me.txtOwnerApp.Name = "txtOwnerApp"
    Me.txtOwnerApp.ReadOnly = True
    Me.txtOwnerApp.Size = New System.Drawing.Size(444, 24)
    Me.txtOwnerApp.TabIndex = 10
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.Label2.Location = New System.Drawing.Point(7, 58)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(70, 18)
    Me.Label2.TabIndex = 9
    Me.Label2.Text = "Seri No:"
    '
    'txtOwner
    '
    Me.txtOwner.Location = New System.Drawing.Point(103, 24)
    Me.txtOwner.Margin = New System.Windows.Forms.Padding(4)
    Me.txtOwner.Name = "txtOwner"
    Me.txtOwner.Size = New System.Drawing.Size(124, 24)
    Me.txtOwner.TabIndex = 8
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.Label1.Location = New System.Drawing.Point(7, 27)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(89, 18)
    Me.Label1.TabIndex = 7
    Me.Label1.Text = "Lisans No:"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.cmdKayit)
    Me.GroupBox1.Controls.Add(Me.txtOwner)
    Me.GroupBox1.Controls.Add(Me.txtKayitKodu)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.txtOwnerApp)
    Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(732, 128)
    Me.GroupBox1.TabIndex = 17
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Lisans Bilgileri"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.Label4)
    Me.GroupBox2.Controls.Add(Me.cmdLisansGuncelle)
    Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.GroupBox2.Location = New System.Drawing.Point(12, 146)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(732, 136)
    Me.GroupBox2.TabIndex = 18
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Lisans Güncelleme"
    '
    'Label4
    '
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.Label4.Location = New System.Drawing.Point(10, 20)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(694, 61)
    Me.Label4.TabIndex = 12
    Me.Label4.Text = resources.GetString("Label4.Text")
    '
    'cmdLisansGuncelle
    '
    Me.cmdLisansGuncelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.cmdLisansGuncelle.Location = New System.Drawing.Point(504, 84)
    Me.cmdLisansGuncelle.Name = "cmdLisansGuncelle"
    Me.cmdLisansGuncelle.Size = New System.Drawing.Size(215, 44)
    Me.cmdLisansGuncelle.TabIndex = 13
    Me.cmdLisansGuncelle.Text = "Lisans Güncelle"
    Me.cmdLisansGuncelle.UseVisualStyleBackColor = True
    '
    'frmKyt
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(756, 288)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.MaximizeBox = False
    Me.Name = "frmKyt"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Kayıt Ol"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cmdKayit As System.Windows.Forms.Button
  Friend WithEvents txtKayitKodu As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txtOwnerApp As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtOwner As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents cmdLisansGuncelle As System.Windows.Forms.Button
End Class
