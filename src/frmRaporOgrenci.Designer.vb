<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRaporOgrenci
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRaporOgrenci))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsSecim = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TümünüSeçToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeçimiKaldırToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TersineÇevirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pdOptik = New System.Drawing.Printing.PrintDocument()
        Me.ppdRapor = New System.Windows.Forms.PrintPreviewDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkPdf = New System.Windows.Forms.CheckBox()
        Me.cmdRapor = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAralik = New System.Windows.Forms.NumericUpDown()
        Me.txtYatayDuzeltme = New System.Windows.Forms.TextBox()
        Me.txtDuseyDuzeltme = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.trbYatay = New System.Windows.Forms.TrackBar()
        Me.trbDusey = New System.Windows.Forms.TrackBar()
        Me.chkKodlama = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbFormAdi = New System.Windows.Forms.ComboBox()
        Me.cmdOptik = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstSiniflar = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dgvRapor = New System.Windows.Forms.DataGridView()
        Me.pdiRapor = New System.Windows.Forms.PrintDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dgvAlanlar = New System.Windows.Forms.DataGridView()
        Me.AlanNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AlanTuru = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AlanAdi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IlkSutun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IlkSatir = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SutunSayisi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SatirSayisi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Degerler = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SatirdanOku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Baslik = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Logo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FontBold = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MetinAlan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IlkNumara = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GolgeKaydir = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaslikFontName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaslikFontSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaslikFontBold = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pdKodlama = New System.Drawing.Printing.PrintDocument()
        Me.pdRapor = New System.Drawing.Printing.PrintDocument()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmdSinifMevcutlari = New System.Windows.Forms.Button()
        Me.pdMevcut = New System.Drawing.Printing.PrintDocument()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.cmsSecim.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtAralik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbYatay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbDusey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRapor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAlanlar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsSecim
        '
        Me.cmsSecim.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TümünüSeçToolStripMenuItem, Me.SeçimiKaldırToolStripMenuItem, Me.TersineÇevirToolStripMenuItem})
        Me.cmsSecim.Name = "cmsSecim"
        Me.cmsSecim.Size = New System.Drawing.Size(143, 70)
        '
        'TümünüSeçToolStripMenuItem
        '
        Me.TümünüSeçToolStripMenuItem.Name = "TümünüSeçToolStripMenuItem"
        Me.TümünüSeçToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.TümünüSeçToolStripMenuItem.Text = "Tümünü Seç"
        '
        'SeçimiKaldırToolStripMenuItem
        '
        Me.SeçimiKaldırToolStripMenuItem.Name = "SeçimiKaldırToolStripMenuItem"
        Me.SeçimiKaldırToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SeçimiKaldırToolStripMenuItem.Text = "Seçimi Kaldır"
        '
        'TersineÇevirToolStripMenuItem
        '
        Me.TersineÇevirToolStripMenuItem.Name = "TersineÇevirToolStripMenuItem"
        Me.TersineÇevirToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.TersineÇevirToolStripMenuItem.Text = "Tersine Çevir"
        '
        'pdOptik
        '
        '
        'ppdRapor
        '
        Me.ppdRapor.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ppdRapor.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ppdRapor.ClientSize = New System.Drawing.Size(400, 300)
        Me.ppdRapor.Enabled = True
        Me.ppdRapor.Icon = CType(resources.GetObject("ppdRapor.Icon"), System.Drawing.Icon)
        Me.ppdRapor.Name = "ppdRapor"
        Me.ppdRapor.Text = "Baskı önizleme"
        Me.ppdRapor.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.cmdSinifMevcutlari)
        Me.Panel1.Controls.Add(Me.chkPdf)
        Me.Panel1.Controls.Add(Me.cmdRapor)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkKodlama)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.cmbFormAdi)
        Me.Panel1.Controls.Add(Me.cmdOptik)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lstSiniflar)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(429, 609)
        Me.Panel1.TabIndex = 7
        '
        'chkPdf
        '
        Me.chkPdf.Location = New System.Drawing.Point(26, 529)
        Me.chkPdf.Name = "chkPdf"
        Me.chkPdf.Size = New System.Drawing.Size(124, 42)
        Me.chkPdf.TabIndex = 27
        Me.chkPdf.Text = "PDF olarak kaydet"
        Me.chkPdf.UseVisualStyleBackColor = True
        '
        'cmdRapor
        '
        Me.cmdRapor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdRapor.Image = CType(resources.GetObject("cmdRapor.Image"), System.Drawing.Image)
        Me.cmdRapor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRapor.Location = New System.Drawing.Point(156, 532)
        Me.cmdRapor.Name = "cmdRapor"
        Me.cmdRapor.Padding = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.cmdRapor.Size = New System.Drawing.Size(122, 66)
        Me.cmdRapor.TabIndex = 26
        Me.cmdRapor.Text = "Sınıf Listeleri"
        Me.cmdRapor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRapor.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtAralik)
        Me.GroupBox1.Controls.Add(Me.txtYatayDuzeltme)
        Me.GroupBox1.Controls.Add(Me.txtDuseyDuzeltme)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.trbYatay)
        Me.GroupBox1.Controls.Add(Me.trbDusey)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(16, 358)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(395, 168)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kodlama Seçenekleri"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(143, 18)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Barkod Aralığı (mm):"
        '
        'txtAralik
        '
        Me.txtAralik.DecimalPlaces = 3
        Me.txtAralik.Location = New System.Drawing.Point(307, 135)
        Me.txtAralik.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.txtAralik.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.txtAralik.Name = "txtAralik"
        Me.txtAralik.Size = New System.Drawing.Size(81, 24)
        Me.txtAralik.TabIndex = 6
        Me.txtAralik.Value = New Decimal(New Integer() {4233, 0, 0, 196608})
        '
        'txtYatayDuzeltme
        '
        Me.txtYatayDuzeltme.Location = New System.Drawing.Point(307, 99)
        Me.txtYatayDuzeltme.Name = "txtYatayDuzeltme"
        Me.txtYatayDuzeltme.ReadOnly = True
        Me.txtYatayDuzeltme.Size = New System.Drawing.Size(81, 24)
        Me.txtYatayDuzeltme.TabIndex = 5
        '
        'txtDuseyDuzeltme
        '
        Me.txtDuseyDuzeltme.Location = New System.Drawing.Point(308, 45)
        Me.txtDuseyDuzeltme.Name = "txtDuseyDuzeltme"
        Me.txtDuseyDuzeltme.ReadOnly = True
        Me.txtDuseyDuzeltme.Size = New System.Drawing.Size(81, 24)
        Me.txtDuseyDuzeltme.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 18)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Yatay Düzeltme"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Düşey Düzeltme"
        '
        'trbYatay
        '
        Me.trbYatay.AutoSize = False
        Me.trbYatay.Location = New System.Drawing.Point(5, 99)
        Me.trbYatay.Maximum = 40
        Me.trbYatay.Minimum = -40
        Me.trbYatay.Name = "trbYatay"
        Me.trbYatay.Size = New System.Drawing.Size(296, 30)
        Me.trbYatay.TabIndex = 1
        Me.trbYatay.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'trbDusey
        '
        Me.trbDusey.AutoSize = False
        Me.trbDusey.Cursor = System.Windows.Forms.Cursors.Default
        Me.trbDusey.Location = New System.Drawing.Point(6, 45)
        Me.trbDusey.Maximum = 40
        Me.trbDusey.Minimum = -40
        Me.trbDusey.Name = "trbDusey"
        Me.trbDusey.Size = New System.Drawing.Size(295, 30)
        Me.trbDusey.TabIndex = 0
        Me.trbDusey.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'chkKodlama
        '
        Me.chkKodlama.AutoSize = True
        Me.chkKodlama.Location = New System.Drawing.Point(119, 328)
        Me.chkKodlama.Name = "chkKodlama"
        Me.chkKodlama.Size = New System.Drawing.Size(169, 22)
        Me.chkKodlama.TabIndex = 24
        Me.chkKodlama.Text = "Sadece Kodlama Yap"
        Me.chkKodlama.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 300)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 18)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Optik Form:"
        '
        'cmbFormAdi
        '
        Me.cmbFormAdi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormAdi.Enabled = False
        Me.cmbFormAdi.FormattingEnabled = True
        Me.cmbFormAdi.Location = New System.Drawing.Point(119, 295)
        Me.cmbFormAdi.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFormAdi.Name = "cmbFormAdi"
        Me.cmbFormAdi.Size = New System.Drawing.Size(292, 26)
        Me.cmbFormAdi.TabIndex = 18
        '
        'cmdOptik
        '
        Me.cmdOptik.Enabled = False
        Me.cmdOptik.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdOptik.Image = CType(resources.GetObject("cmdOptik.Image"), System.Drawing.Image)
        Me.cmdOptik.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOptik.Location = New System.Drawing.Point(290, 532)
        Me.cmdOptik.Name = "cmdOptik"
        Me.cmdOptik.Padding = New System.Windows.Forms.Padding(3)
        Me.cmdOptik.Size = New System.Drawing.Size(121, 66)
        Me.cmdOptik.TabIndex = 17
        Me.cmdOptik.Text = "Optik Form Yazdır"
        Me.cmdOptik.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOptik.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 9)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Sınıflar:"
        '
        'lstSiniflar
        '
        Me.lstSiniflar.CheckBoxes = True
        Me.lstSiniflar.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader1, Me.ColumnHeader4})
        Me.lstSiniflar.ContextMenuStrip = Me.cmsSecim
        Me.lstSiniflar.FullRowSelect = True
        Me.lstSiniflar.HideSelection = False
        Me.lstSiniflar.Location = New System.Drawing.Point(13, 31)
        Me.lstSiniflar.Margin = New System.Windows.Forms.Padding(4)
        Me.lstSiniflar.MultiSelect = False
        Me.lstSiniflar.Name = "lstSiniflar"
        Me.lstSiniflar.Size = New System.Drawing.Size(398, 255)
        Me.lstSiniflar.TabIndex = 1
        Me.lstSiniflar.UseCompatibleStateImageBehavior = False
        Me.lstSiniflar.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Okul"
        Me.ColumnHeader5.Width = 121
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Sınıf"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Şube"
        Me.ColumnHeader4.Width = 59
        '
        'dgvRapor
        '
        Me.dgvRapor.AllowUserToAddRows = False
        Me.dgvRapor.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.SkyBlue
        Me.dgvRapor.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRapor.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvRapor.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvRapor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRapor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRapor.Location = New System.Drawing.Point(437, 0)
        Me.dgvRapor.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvRapor.Name = "dgvRapor"
        Me.dgvRapor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRapor.ShowCellToolTips = False
        Me.dgvRapor.Size = New System.Drawing.Size(621, 609)
        Me.dgvRapor.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.dgvRapor, "Optik form yazdırma işlemi için, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CTRL tuşuna basılı tutarak çoklu " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "seçim yapabilir ya da " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CTRL + A kombinasyonunu kullanarak " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "tüm kayıtları seçebilirsiniz.")
        '
        'pdiRapor
        '
        Me.pdiRapor.UseEXDialog = True
        '
        'dgvAlanlar
        '
        Me.dgvAlanlar.AllowUserToAddRows = False
        Me.dgvAlanlar.AllowUserToDeleteRows = False
        Me.dgvAlanlar.AllowUserToResizeColumns = False
        Me.dgvAlanlar.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LemonChiffon
        Me.dgvAlanlar.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAlanlar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvAlanlar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvAlanlar.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvAlanlar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlanlar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AlanNo, Me.AlanTuru, Me.AlanAdi, Me.IlkSutun, Me.IlkSatir, Me.SutunSayisi, Me.SatirSayisi, Me.Degerler, Me.SatirdanOku, Me.Baslik, Me.FontSize, Me.Logo, Me.FontName, Me.FontBold, Me.MetinAlan, Me.IlkNumara, Me.GolgeKaydir, Me.BaslikFontName, Me.BaslikFontSize, Me.BaslikFontBold})
        Me.dgvAlanlar.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAlanlar.Location = New System.Drawing.Point(514, 109)
        Me.dgvAlanlar.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvAlanlar.Name = "dgvAlanlar"
        Me.dgvAlanlar.RowHeadersVisible = False
        Me.dgvAlanlar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAlanlar.ShowCellToolTips = False
        Me.dgvAlanlar.Size = New System.Drawing.Size(375, 413)
        Me.dgvAlanlar.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.dgvAlanlar, "Yeni alan eklemek için form " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "üzerindeki ızgaralara tıklayınız.")
        Me.dgvAlanlar.Visible = False
        '
        'AlanNo
        '
        Me.AlanNo.HeaderText = "Alan No"
        Me.AlanNo.Name = "AlanNo"
        Me.AlanNo.Visible = False
        Me.AlanNo.Width = 69
        '
        'AlanTuru
        '
        Me.AlanTuru.HeaderText = "Alan Türü"
        Me.AlanTuru.Name = "AlanTuru"
        Me.AlanTuru.Visible = False
        Me.AlanTuru.Width = 80
        '
        'AlanAdi
        '
        Me.AlanAdi.HeaderText = "Alan Adı"
        Me.AlanAdi.Name = "AlanAdi"
        Me.AlanAdi.Width = 78
        '
        'IlkSutun
        '
        Me.IlkSutun.HeaderText = "İlk Sütun"
        Me.IlkSutun.Name = "IlkSutun"
        Me.IlkSutun.Width = 82
        '
        'IlkSatir
        '
        Me.IlkSatir.HeaderText = "İlk Satır"
        Me.IlkSatir.Name = "IlkSatir"
        Me.IlkSatir.Width = 75
        '
        'SutunSayisi
        '
        Me.SutunSayisi.HeaderText = "Sütun Sayısı"
        Me.SutunSayisi.Name = "SutunSayisi"
        Me.SutunSayisi.Width = 105
        '
        'SatirSayisi
        '
        Me.SatirSayisi.HeaderText = "Satır Sayısı"
        Me.SatirSayisi.Name = "SatirSayisi"
        Me.SatirSayisi.Width = 97
        '
        'Degerler
        '
        Me.Degerler.HeaderText = "Değerler"
        Me.Degerler.Name = "Degerler"
        Me.Degerler.Width = 89
        '
        'SatirdanOku
        '
        Me.SatirdanOku.HeaderText = "Satırdan Oku"
        Me.SatirdanOku.Name = "SatirdanOku"
        Me.SatirdanOku.Visible = False
        Me.SatirdanOku.Width = 122
        '
        'Baslik
        '
        Me.Baslik.HeaderText = "Başlık"
        Me.Baslik.Name = "Baslik"
        Me.Baslik.Width = 73
        '
        'FontSize
        '
        Me.FontSize.HeaderText = "Yazı Boyutu"
        Me.FontSize.Name = "FontSize"
        Me.FontSize.Visible = False
        Me.FontSize.Width = 114
        '
        'Logo
        '
        Me.Logo.HeaderText = "Logo"
        Me.Logo.Name = "Logo"
        Me.Logo.Visible = False
        Me.Logo.Width = 68
        '
        'FontName
        '
        Me.FontName.HeaderText = "Yazı Tipi"
        Me.FontName.Name = "FontName"
        Me.FontName.Visible = False
        Me.FontName.Width = 94
        '
        'FontBold
        '
        Me.FontBold.HeaderText = "Yazı Sitili"
        Me.FontBold.Name = "FontBold"
        Me.FontBold.Visible = False
        Me.FontBold.Width = 97
        '
        'MetinAlan
        '
        Me.MetinAlan.HeaderText = "Bağlı Olduğu Alan"
        Me.MetinAlan.Name = "MetinAlan"
        Me.MetinAlan.Visible = False
        Me.MetinAlan.Width = 157
        '
        'IlkNumara
        '
        Me.IlkNumara.HeaderText = "İlk Numara"
        Me.IlkNumara.Name = "IlkNumara"
        Me.IlkNumara.Visible = False
        Me.IlkNumara.Width = 107
        '
        'GolgeKaydir
        '
        Me.GolgeKaydir.HeaderText = "Gölge Kaydır"
        Me.GolgeKaydir.Name = "GolgeKaydir"
        Me.GolgeKaydir.Visible = False
        Me.GolgeKaydir.Width = 123
        '
        'BaslikFontName
        '
        Me.BaslikFontName.HeaderText = "Başlık Yazı Tipi"
        Me.BaslikFontName.Name = "BaslikFontName"
        '
        'BaslikFontSize
        '
        Me.BaslikFontSize.HeaderText = "Başlık Yazı Boyutu"
        Me.BaslikFontSize.Name = "BaslikFontSize"
        Me.BaslikFontSize.Width = 141
        '
        'BaslikFontBold
        '
        Me.BaslikFontBold.HeaderText = "Başlık Kalın Yazı"
        Me.BaslikFontBold.Name = "BaslikFontBold"
        Me.BaslikFontBold.Width = 104
        '
        'pdKodlama
        '
        '
        'pdRapor
        '
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(482, 225)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(392, 72)
        Me.TextBox1.TabIndex = 10
        Me.TextBox1.Text = "Numara                Adı Soyadı                                               Kimlik No                           Telefon                            "
        Me.TextBox1.Visible = False
        '
        'cmdSinifMevcutlari
        '
        Me.cmdSinifMevcutlari.Location = New System.Drawing.Point(16, 567)
        Me.cmdSinifMevcutlari.Name = "cmdSinifMevcutlari"
        Me.cmdSinifMevcutlari.Size = New System.Drawing.Size(134, 31)
        Me.cmdSinifMevcutlari.TabIndex = 28
        Me.cmdSinifMevcutlari.Text = "Sınıf Mevcutları"
        Me.cmdSinifMevcutlari.UseVisualStyleBackColor = True
        '
        'pdMevcut
        '
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(531, 382)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(392, 72)
        Me.TextBox2.TabIndex = 11
        Me.TextBox2.Text = "Sınıf                                                                  Şube                                                                                Mevcut                          "
        Me.TextBox2.Visible = False
        '
        'frmRaporOgrenci
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1060, 614)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.dgvAlanlar)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvRapor)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmRaporOgrenci"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Yazdırma"
        Me.cmsSecim.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtAralik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbYatay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbDusey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRapor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAlanlar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmsSecim As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TümünüSeçToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeçimiKaldırToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TersineÇevirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pdOptik As System.Drawing.Printing.PrintDocument
End Class
