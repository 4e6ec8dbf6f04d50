<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOkullar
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvOkullar = New System.Windows.Forms.DataGridView()
        Me.cmdEkle = New System.Windows.Forms.Button()
        Me.cmdSil = New System.Windows.Forms.Button()
        Me.cmdKaydet = New System.Windows.Forms.Button()
        CType(Me.dgvOkullar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvOkullar
        '
        Me.dgvOkullar.AllowUserToAddRows = False
        Me.dgvOkullar.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvOkullar.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOkullar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvOkullar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOkullar.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvOkullar.Location = New System.Drawing.Point(3, 3)
        Me.dgvOkullar.Name = "dgvOkullar"
        Me.dgvOkullar.RowTemplate.Height = 24
        Me.dgvOkullar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOkullar.Size = New System.Drawing.Size(550, 227)
        Me.dgvOkullar.TabIndex = 0
        '
        'cmdEkle
        '
        Me.cmdEkle.Location = New System.Drawing.Point(94, 237)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(87, 62)
        Me.cmdEkle.TabIndex = 1
        Me.cmdEkle.Text = "Ekle"
        Me.cmdEkle.UseVisualStyleBackColor = True
        '
        'cmdSil
        '
        Me.cmdSil.Location = New System.Drawing.Point(3, 237)
        Me.cmdSil.Name = "cmdSil"
        Me.cmdSil.Size = New System.Drawing.Size(84, 62)
        Me.cmdSil.TabIndex = 2
        Me.cmdSil.Text = "Sil"
        Me.cmdSil.UseVisualStyleBackColor = True
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(428, 238)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(126, 61)
        Me.cmdKaydet.TabIndex = 3
        Me.cmdKaydet.Text = "Kaydet"
        Me.cmdKaydet.UseVisualStyleBackColor = True
        '
        'frmOkullar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 306)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdSil)
        Me.Controls.Add(Me.cmdEkle)
        Me.Controls.Add(Me.dgvOkullar)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmOkullar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Okullar"
        CType(Me.dgvOkullar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvOkullar As System.Windows.Forms.DataGridView
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents cmdSil As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
End Class
