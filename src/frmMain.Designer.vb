Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.fbdOgrenci = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofdOgrenci = New System.Windows.Forms.OpenFileDialog()
        Me.lblLink = New System.Windows.Forms.LinkLabel()
        Me.lblLisans = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdKayit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.tsOgrenci = New System.Windows.Forms.ToolStrip()
        Me.Ekle = New System.Windows.Forms.ToolStripButton()
        Me.Sil = New System.Windows.Forms.ToolStripButton()
        Me.ExceldenAl = New System.Windows.Forms.ToolStripButton()
        Me.Yeni = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbOkul = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.TsOgrenci_Sinif = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Secim = New System.Windows.Forms.ToolStripSplitButton()
        Me.TümünüSeçToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeçimiTemizleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeçimiTersineÇevirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton4 = New System.Windows.Forms.ToolStripSplitButton()
        Me.TopluResimEkleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResmiSilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TümünüToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeçiliResmiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.Ogrenciler = New System.Windows.Forms.TabPage()
        Me.dgvOgrenci = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdSagaTasi2 = New System.Windows.Forms.Button()
        Me.cmdSolaTasi2 = New System.Windows.Forms.Button()
        Me.cmdAsagiTasi2 = New System.Windows.Forms.Button()
        Me.cmdYukariTasi2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblSatirSutun = New System.Windows.Forms.Label()
        Me.picSecim = New System.Windows.Forms.PictureBox()
        Me.picAlan = New System.Windows.Forms.PictureBox()
        Me.picIzgara = New System.Windows.Forms.PictureBox()
        Me.picForm = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmdFormEkle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFormAdi = New System.Windows.Forms.ToolStripComboBox()
        Me.cmdFormKaydet = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuFormFarkliKaydet = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdFormSil = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFormRenk = New System.Windows.Forms.ToolStripComboBox()
        Me.cmdFormYazdir = New System.Windows.Forms.ToolStripSplitButton()
        Me.PDFOlarakKaydetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuFormAdi = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBarkodGizle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAlanSil = New System.Windows.Forms.ToolStripButton()
        Me.cmdAlanDuzenle = New System.Windows.Forms.ToolStripButton()
        Me.pdiRapor = New System.Windows.Forms.PrintDialog()
        Me.ppdRapor = New System.Windows.Forms.PrintPreviewDialog()
        Me.pdRapor = New System.Drawing.Printing.PrintDocument()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cldRenk = New System.Windows.Forms.ColorDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblDurum = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSecim = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tsOgrenci.SuspendLayout()
        Me.Ogrenciler.SuspendLayout()
        CType(Me.dgvOgrenci, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvAlanlar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picSecim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAlan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIzgara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'ofdOgrenci
        '
        Me.ofdOgrenci.FileName = "OpenFileDialog1"
        '
        'lblLink
        '
        Me.lblLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLink.AutoSize = True
        Me.lblLink.Location = New System.Drawing.Point(28, 226)
        Me.lblLink.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(153, 18)
        Me.lblLink.TabIndex = 1
        Me.lblLink.TabStop = True
        Me.lblLink.Text = "Satın almak istiyorum."
        '
        'lblLisans
        '
        Me.lblLisans.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLisans.Location = New System.Drawing.Point(9, 37)
        Me.lblLisans.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLisans.Name = "lblLisans"
        Me.lblLisans.Size = New System.Drawing.Size(1228, 114)
        Me.lblLisans.TabIndex = 0
        Me.lblLisans.Text = "Program tam sürüm olacak çalışmaktadır." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cmdKayit)
        Me.GroupBox2.Controls.Add(Me.lblLink)
        Me.GroupBox2.Controls.Add(Me.lblLisans)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 296)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(1235, 256)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lisans Bilgileri"
        '
        'cmdKayit
        '
        Me.cmdKayit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKayit.Image = CType(resources.GetObject("cmdKayit.Image"), System.Drawing.Image)
        Me.cmdKayit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKayit.Location = New System.Drawing.Point(1074, 179)
        Me.cmdKayit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKayit.Name = "cmdKayit"
        Me.cmdKayit.Padding = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.cmdKayit.Size = New System.Drawing.Size(157, 70)
        Me.cmdKayit.TabIndex = 2
        Me.cmdKayit.Text = "Kayıt Ol"
        Me.cmdKayit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdKayit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(8, 37)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1514, 237)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1240, 278)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Program Hakkında"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 44)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1248, 585)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "Hakkında"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tsOgrenci
        '
        Me.tsOgrenci.AutoSize = False
        Me.tsOgrenci.BackColor = System.Drawing.Color.Transparent
        Me.tsOgrenci.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOgrenci.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsOgrenci.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Yeni, Me.Ekle, Me.Sil, Me.ExceldenAl, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.cmbOkul, Me.ToolStripButton1, Me.ToolStripLabel3, Me.TsOgrenci_Sinif, Me.ToolStripSeparator3, Me.Secim, Me.ToolStripSplitButton4, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.ToolStripTextBox1, Me.ToolStripSeparator6, Me.ToolStripButton10})
        Me.tsOgrenci.Location = New System.Drawing.Point(4, 4)
        Me.tsOgrenci.Name = "tsOgrenci"
        Me.tsOgrenci.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsOgrenci.Size = New System.Drawing.Size(1240, 62)
        Me.tsOgrenci.TabIndex = 1
        Me.tsOgrenci.Text = "ToolStrip1"
        '
        'Yeni
        '
        Me.Yeni.AutoSize = False
        Me.Yeni.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Yeni.Name = "Yeni"
        Me.Yeni.Size = New System.Drawing.Size(70, 60)
        Me.Yeni.Text = "Yeni"
        Me.Yeni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Yeni.ToolTipText = "Yeni Öğrenci"
        '
        'Ekle
        '
        Me.Ekle.AutoSize = False
        Me.Ekle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Ekle.Image = CType(resources.GetObject("Ekle.Image"), System.Drawing.Image)
        Me.Ekle.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Ekle.Name = "Ekle"
        Me.Ekle.Size = New System.Drawing.Size(70, 60)
        Me.Ekle.Text = "Kaydet"
        Me.Ekle.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Ekle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Ekle.ToolTipText = "Kaydet"
        '
        'Sil
        '
        Me.Sil.AutoSize = False
        Me.Sil.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Sil.Image = CType(resources.GetObject("Sil.Image"), System.Drawing.Image)
        Me.Sil.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Sil.Name = "Sil"
        Me.Sil.Size = New System.Drawing.Size(70, 60)
        Me.Sil.Text = "Sil"
        Me.Sil.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Sil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ExceldenAl
        '
        Me.ExceldenAl.AutoSize = False
        Me.ExceldenAl.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ExceldenAl.Image = CType(resources.GetObject("ExceldenAl.Image"), System.Drawing.Image)
        Me.ExceldenAl.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExceldenAl.Name = "ExceldenAl"
        Me.ExceldenAl.Size = New System.Drawing.Size(70, 60)
        Me.ExceldenAl.Text = "Liste Al"
        Me.ExceldenAl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 62)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(42, 59)
        Me.ToolStripLabel1.Text = "Okul:"
        '
        'cmbOkul
        '
        Me.cmbOkul.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOkul.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmbOkul.Name = "cmbOkul"
        Me.cmbOkul.Size = New System.Drawing.Size(223, 62)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(25, 25)
        Me.ToolStripButton1.Text = "..."
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ToolStripButton1.ToolTipText = "Okulları düzenlemek için tıklayınız."
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(33, 59)
        Me.ToolStripLabel3.Text = "Sınıf:"
        '
        'TsOgrenci_Sinif
        '
        Me.TsOgrenci_Sinif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TsOgrenci_Sinif.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TsOgrenci_Sinif.Name = "TsOgrenci_Sinif"
        Me.TsOgrenci_Sinif.Size = New System.Drawing.Size(148, 62)
        Me.TsOgrenci_Sinif.ToolTipText = "Sınıf seçiniz"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 62)
        '
        'Secim
        '
        Me.Secim.AutoSize = False
        Me.Secim.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TümünüSeçToolStripMenuItem, Me.SeçimiTemizleToolStripMenuItem, Me.SeçimiTersineÇevirToolStripMenuItem})
        Me.Secim.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Secim.Image = CType(resources.GetObject("Secim.Image"), System.Drawing.Image)
        Me.Secim.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Secim.Name = "Secim"
        Me.Secim.Size = New System.Drawing.Size(80, 60)
        Me.Secim.Text = "Seçim"
        Me.Secim.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Secim.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TümünüSeçToolStripMenuItem
        '
        Me.TümünüSeçToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TümünüSeçToolStripMenuItem.Name = "TümünüSeçToolStripMenuItem"
        Me.TümünüSeçToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.TümünüSeçToolStripMenuItem.Text = "Tümünü Seç"
        '
        'SeçimiTemizleToolStripMenuItem
        '
        Me.SeçimiTemizleToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.SeçimiTemizleToolStripMenuItem.Name = "SeçimiTemizleToolStripMenuItem"
        Me.SeçimiTemizleToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.SeçimiTemizleToolStripMenuItem.Text = "Seçimi Temizle"
        '
        'SeçimiTersineÇevirToolStripMenuItem
        '
        Me.SeçimiTersineÇevirToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.SeçimiTersineÇevirToolStripMenuItem.Name = "SeçimiTersineÇevirToolStripMenuItem"
        Me.SeçimiTersineÇevirToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.SeçimiTersineÇevirToolStripMenuItem.Text = "Seçimi Tersine Çevir"
        '
        'ToolStripSplitButton4
        '
        Me.ToolStripSplitButton4.AutoSize = False
        Me.ToolStripSplitButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopluResimEkleToolStripMenuItem, Me.ResmiSilToolStripMenuItem})
        Me.ToolStripSplitButton4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripSplitButton4.Image = CType(resources.GetObject("ToolStripSplitButton4.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton4.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripSplitButton4.Name = "ToolStripSplitButton4"
        Me.ToolStripSplitButton4.Size = New System.Drawing.Size(100, 60)
        Me.ToolStripSplitButton4.Text = "Resim Ekle"
        Me.ToolStripSplitButton4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripSplitButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TopluResimEkleToolStripMenuItem
        '
        Me.TopluResimEkleToolStripMenuItem.Name = "TopluResimEkleToolStripMenuItem"
        Me.TopluResimEkleToolStripMenuItem.Size = New System.Drawing.Size(190, 24)
        Me.TopluResimEkleToolStripMenuItem.Text = "Toplu Resim Ekle"
        '
        'ResmiSilToolStripMenuItem
        '
        Me.ResmiSilToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TümünüToolStripMenuItem, Me.SeçiliResmiToolStripMenuItem})
        Me.ResmiSilToolStripMenuItem.Name = "ResmiSilToolStripMenuItem"
        Me.ResmiSilToolStripMenuItem.Size = New System.Drawing.Size(190, 24)
        Me.ResmiSilToolStripMenuItem.Text = "Resim Sil"
        '
        'TümünüToolStripMenuItem
        '
        Me.TümünüToolStripMenuItem.Name = "TümünüToolStripMenuItem"
        Me.TümünüToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.TümünüToolStripMenuItem.Text = "Tümünü"
        '
        'SeçiliResmiToolStripMenuItem
        '
        Me.SeçiliResmiToolStripMenuItem.Name = "SeçiliResmiToolStripMenuItem"
        Me.SeçiliResmiToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.SeçiliResmiToolStripMenuItem.Text = "Seçili Öğrenciler"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 62)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(45, 59)
        Me.ToolStripLabel2.Text = "Arama:"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(148, 62)
        Me.ToolStripTextBox1.ToolTipText = "Arama yapmak için yazınız..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 62)
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.AutoSize = False
        Me.ToolStripButton10.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(60, 60)
        Me.ToolStripButton10.Text = "Yazdır"
        Me.ToolStripButton10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Ogrenciler
        '
        Me.Ogrenciler.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Ogrenciler.Controls.Add(Me.dgvOgrenci)
        Me.Ogrenciler.Controls.Add(Me.tsOgrenci)
        Me.Ogrenciler.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Ogrenciler.Location = New System.Drawing.Point(4, 44)
        Me.Ogrenciler.Margin = New System.Windows.Forms.Padding(4)
        Me.Ogrenciler.Name = "Ogrenciler"
        Me.Ogrenciler.Padding = New System.Windows.Forms.Padding(4)
        Me.Ogrenciler.Size = New System.Drawing.Size(1248, 585)
        Me.Ogrenciler.TabIndex = 1
        Me.Ogrenciler.Text = "Öğrenciler"
        '
        'dgvOgrenci
        '
        Me.dgvOgrenci.AllowUserToAddRows = False
        Me.dgvOgrenci.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Bisque
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightGreen
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Maroon
        Me.dgvOgrenci.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOgrenci.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvOgrenci.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvOgrenci.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOgrenci.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOgrenci.Location = New System.Drawing.Point(4, 66)
        Me.dgvOgrenci.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvOgrenci.Name = "dgvOgrenci"
        Me.dgvOgrenci.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOgrenci.Size = New System.Drawing.Size(1240, 515)
        Me.dgvOgrenci.TabIndex = 7
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Ogrenciler)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(200, 40)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1256, 633)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Controls.Add(Me.ToolStrip1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 44)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1248, 585)
        Me.TabPage2.TabIndex = 5
        Me.TabPage2.Text = "Optik Formlar"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 66)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvAlanlar)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1240, 515)
        Me.SplitContainer1.SplitterDistance = 410
        Me.SplitContainer1.TabIndex = 36
        '
        'dgvAlanlar
        '
        Me.dgvAlanlar.AllowUserToAddRows = False
        Me.dgvAlanlar.AllowUserToDeleteRows = False
        Me.dgvAlanlar.AllowUserToResizeColumns = False
        Me.dgvAlanlar.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LemonChiffon
        Me.dgvAlanlar.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAlanlar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvAlanlar.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvAlanlar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlanlar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AlanNo, Me.AlanTuru, Me.AlanAdi, Me.IlkSutun, Me.IlkSatir, Me.SutunSayisi, Me.SatirSayisi, Me.Degerler, Me.SatirdanOku, Me.Baslik, Me.FontSize, Me.Logo, Me.FontName, Me.FontBold, Me.MetinAlan, Me.IlkNumara, Me.GolgeKaydir, Me.BaslikFontName, Me.BaslikFontSize, Me.BaslikFontBold})
        Me.dgvAlanlar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAlanlar.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvAlanlar.Location = New System.Drawing.Point(0, 0)
        Me.dgvAlanlar.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvAlanlar.Name = "dgvAlanlar"
        Me.dgvAlanlar.RowHeadersWidth = 30
        Me.dgvAlanlar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAlanlar.ShowCellToolTips = False
        Me.dgvAlanlar.Size = New System.Drawing.Size(410, 515)
        Me.dgvAlanlar.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.dgvAlanlar, resources.GetString("dgvAlanlar.ToolTip"))
        '
        'AlanNo
        '
        Me.AlanNo.HeaderText = "Alan No"
        Me.AlanNo.Name = "AlanNo"
        Me.AlanNo.Visible = False
        Me.AlanNo.Width = 70
        '
        'AlanTuru
        '
        Me.AlanTuru.HeaderText = "Alan Türü"
        Me.AlanTuru.Name = "AlanTuru"
        Me.AlanTuru.Visible = False
        Me.AlanTuru.Width = 78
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
        Me.SatirdanOku.Width = 94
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
        Me.FontSize.Width = 88
        '
        'Logo
        '
        Me.Logo.HeaderText = "Logo"
        Me.Logo.Name = "Logo"
        Me.Logo.Visible = False
        Me.Logo.Width = 56
        '
        'FontName
        '
        Me.FontName.HeaderText = "Yazı Tipi"
        Me.FontName.Name = "FontName"
        Me.FontName.Visible = False
        Me.FontName.Width = 72
        '
        'FontBold
        '
        Me.FontBold.HeaderText = "Yazı Sitili"
        Me.FontBold.Name = "FontBold"
        Me.FontBold.Visible = False
        Me.FontBold.Width = 73
        '
        'MetinAlan
        '
        Me.MetinAlan.HeaderText = "Bağlı Olduğu Alan"
        Me.MetinAlan.Name = "MetinAlan"
        Me.MetinAlan.Visible = False
        Me.MetinAlan.Width = 116
        '
        'IlkNumara
        '
        Me.IlkNumara.HeaderText = "İlk Numara"
        Me.IlkNumara.Name = "IlkNumara"
        Me.IlkNumara.Visible = False
        Me.IlkNumara.Width = 83
        '
        'GolgeKaydir
        '
        Me.GolgeKaydir.HeaderText = "Gölge Kaydır"
        Me.GolgeKaydir.Name = "GolgeKaydir"
        Me.GolgeKaydir.Visible = False
        Me.GolgeKaydir.Width = 92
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
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(3, 3)
        Me.Panel1.BackColor = System.Drawing.Color.SlateGray
        Me.Panel1.Controls.Add(Me.cmdSagaTasi2)
        Me.Panel1.Controls.Add(Me.cmdSolaTasi2)
        Me.Panel1.Controls.Add(Me.cmdAsagiTasi2)
        Me.Panel1.Controls.Add(Me.cmdYukariTasi2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.lblSatirSutun)
        Me.Panel1.Controls.Add(Me.picSecim)
        Me.Panel1.Controls.Add(Me.picAlan)
        Me.Panel1.Controls.Add(Me.picIzgara)
        Me.Panel1.Controls.Add(Me.picForm)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(826, 515)
        Me.Panel1.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'cmdSagaTasi2
        '
        Me.cmdSagaTasi2.BackColor = System.Drawing.Color.Transparent
        Me.cmdSagaTasi2.FlatAppearance.BorderSize = 0
        Me.cmdSagaTasi2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdSagaTasi2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdSagaTasi2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSagaTasi2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSagaTasi2.Image = CType(resources.GetObject("cmdSagaTasi2.Image"), System.Drawing.Image)
        Me.cmdSagaTasi2.Location = New System.Drawing.Point(357, 85)
        Me.cmdSagaTasi2.Name = "cmdSagaTasi2"
        Me.cmdSagaTasi2.Size = New System.Drawing.Size(31, 28)
        Me.cmdSagaTasi2.TabIndex = 14
        Me.cmdSagaTasi2.UseVisualStyleBackColor = False
        Me.cmdSagaTasi2.Visible = False
        '
        'cmdSolaTasi2
        '
        Me.cmdSolaTasi2.BackColor = System.Drawing.Color.Transparent
        Me.cmdSolaTasi2.FlatAppearance.BorderSize = 0
        Me.cmdSolaTasi2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdSolaTasi2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdSolaTasi2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSolaTasi2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSolaTasi2.Image = CType(resources.GetObject("cmdSolaTasi2.Image"), System.Drawing.Image)
        Me.cmdSolaTasi2.Location = New System.Drawing.Point(239, 85)
        Me.cmdSolaTasi2.Name = "cmdSolaTasi2"
        Me.cmdSolaTasi2.Size = New System.Drawing.Size(31, 28)
        Me.cmdSolaTasi2.TabIndex = 13
        Me.cmdSolaTasi2.UseVisualStyleBackColor = False
        Me.cmdSolaTasi2.Visible = False
        '
        'cmdAsagiTasi2
        '
        Me.cmdAsagiTasi2.BackColor = System.Drawing.Color.Transparent
        Me.cmdAsagiTasi2.FlatAppearance.BorderSize = 0
        Me.cmdAsagiTasi2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdAsagiTasi2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdAsagiTasi2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAsagiTasi2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAsagiTasi2.Image = CType(resources.GetObject("cmdAsagiTasi2.Image"), System.Drawing.Image)
        Me.cmdAsagiTasi2.Location = New System.Drawing.Point(302, 133)
        Me.cmdAsagiTasi2.Name = "cmdAsagiTasi2"
        Me.cmdAsagiTasi2.Size = New System.Drawing.Size(31, 28)
        Me.cmdAsagiTasi2.TabIndex = 12
        Me.cmdAsagiTasi2.UseVisualStyleBackColor = False
        Me.cmdAsagiTasi2.Visible = False
        '
        'cmdYukariTasi2
        '
        Me.cmdYukariTasi2.BackColor = System.Drawing.Color.Transparent
        Me.cmdYukariTasi2.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmdYukariTasi2.FlatAppearance.BorderSize = 0
        Me.cmdYukariTasi2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.cmdYukariTasi2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdYukariTasi2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdYukariTasi2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdYukariTasi2.Image = CType(resources.GetObject("cmdYukariTasi2.Image"), System.Drawing.Image)
        Me.cmdYukariTasi2.Location = New System.Drawing.Point(302, 45)
        Me.cmdYukariTasi2.Name = "cmdYukariTasi2"
        Me.cmdYukariTasi2.Size = New System.Drawing.Size(31, 28)
        Me.cmdYukariTasi2.TabIndex = 11
        Me.cmdYukariTasi2.UseVisualStyleBackColor = False
        Me.cmdYukariTasi2.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(276, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 45)
        Me.Button1.TabIndex = 10
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'lblSatirSutun
        '
        Me.lblSatirSutun.AutoSize = True
        Me.lblSatirSutun.Location = New System.Drawing.Point(204, 192)
        Me.lblSatirSutun.Name = "lblSatirSutun"
        Me.lblSatirSutun.Size = New System.Drawing.Size(20, 18)
        Me.lblSatirSutun.TabIndex = 9
        Me.lblSatirSutun.Text = "   "
        Me.lblSatirSutun.Visible = False
        '
        'picSecim
        '
        Me.picSecim.BackColor = System.Drawing.Color.Transparent
        Me.picSecim.Location = New System.Drawing.Point(149, 168)
        Me.picSecim.Margin = New System.Windows.Forms.Padding(4)
        Me.picSecim.Name = "picSecim"
        Me.picSecim.Size = New System.Drawing.Size(150, 69)
        Me.picSecim.TabIndex = 5
        Me.picSecim.TabStop = False
        '
        'picAlan
        '
        Me.picAlan.BackColor = System.Drawing.Color.Transparent
        Me.picAlan.Location = New System.Drawing.Point(51, 77)
        Me.picAlan.Margin = New System.Windows.Forms.Padding(4)
        Me.picAlan.Name = "picAlan"
        Me.picAlan.Size = New System.Drawing.Size(150, 69)
        Me.picAlan.TabIndex = 4
        Me.picAlan.TabStop = False
        '
        'picIzgara
        '
        Me.picIzgara.BackColor = System.Drawing.Color.Transparent
        Me.picIzgara.Location = New System.Drawing.Point(4, 4)
        Me.picIzgara.Margin = New System.Windows.Forms.Padding(0)
        Me.picIzgara.Name = "picIzgara"
        Me.picIzgara.Size = New System.Drawing.Size(150, 69)
        Me.picIzgara.TabIndex = 3
        Me.picIzgara.TabStop = False
        '
        'picForm
        '
        Me.picForm.BackColor = System.Drawing.Color.White
        Me.picForm.Location = New System.Drawing.Point(4, 3)
        Me.picForm.Margin = New System.Windows.Forms.Padding(0)
        Me.picForm.Name = "picForm"
        Me.picForm.Size = New System.Drawing.Size(604, 459)
        Me.picForm.TabIndex = 1
        Me.picForm.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdFormEkle, Me.ToolStripLabel4, Me.cmbFormAdi, Me.cmdFormKaydet, Me.cmdFormSil, Me.ToolStripSeparator4, Me.ToolStripLabel5, Me.cmbFormRenk, Me.cmdFormYazdir, Me.ToolStripSeparator5, Me.ToolStripSplitButton1, Me.ToolStripSeparator7, Me.cmdAlanSil, Me.cmdAlanDuzenle})
        Me.ToolStrip1.Location = New System.Drawing.Point(4, 4)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1240, 62)
        Me.ToolStrip1.TabIndex = 37
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdFormEkle
        '
        Me.cmdFormEkle.AutoSize = False
        Me.cmdFormEkle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdFormEkle.Image = CType(resources.GetObject("cmdFormEkle.Image"), System.Drawing.Image)
        Me.cmdFormEkle.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdFormEkle.Name = "cmdFormEkle"
        Me.cmdFormEkle.Size = New System.Drawing.Size(60, 60)
        Me.cmdFormEkle.Text = "Ekle"
        Me.cmdFormEkle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdFormEkle.ToolTipText = "Form Ekle"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(46, 59)
        Me.ToolStripLabel4.Text = "Form:"
        '
        'cmbFormAdi
        '
        Me.cmbFormAdi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormAdi.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmbFormAdi.Name = "cmbFormAdi"
        Me.cmbFormAdi.Size = New System.Drawing.Size(223, 62)
        '
        'cmdFormKaydet
        '
        Me.cmdFormKaydet.AutoSize = False
        Me.cmdFormKaydet.DropDownButtonWidth = 14
        Me.cmdFormKaydet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFormFarkliKaydet})
        Me.cmdFormKaydet.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdFormKaydet.Image = CType(resources.GetObject("cmdFormKaydet.Image"), System.Drawing.Image)
        Me.cmdFormKaydet.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdFormKaydet.Name = "cmdFormKaydet"
        Me.cmdFormKaydet.Size = New System.Drawing.Size(70, 60)
        Me.cmdFormKaydet.Text = "Kaydet"
        Me.cmdFormKaydet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdFormKaydet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdFormKaydet.ToolTipText = "Form Kaydet"
        '
        'mnuFormFarkliKaydet
        '
        Me.mnuFormFarkliKaydet.Name = "mnuFormFarkliKaydet"
        Me.mnuFormFarkliKaydet.Size = New System.Drawing.Size(162, 24)
        Me.mnuFormFarkliKaydet.Text = "Farklı Kaydet"
        '
        'cmdFormSil
        '
        Me.cmdFormSil.AutoSize = False
        Me.cmdFormSil.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdFormSil.Image = CType(resources.GetObject("cmdFormSil.Image"), System.Drawing.Image)
        Me.cmdFormSil.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdFormSil.Name = "cmdFormSil"
        Me.cmdFormSil.Size = New System.Drawing.Size(60, 60)
        Me.cmdFormSil.Text = "Sil"
        Me.cmdFormSil.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdFormSil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdFormSil.ToolTipText = "Form Sil"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 62)
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(36, 59)
        Me.ToolStripLabel5.Text = "Renk:"
        '
        'cmbFormRenk
        '
        Me.cmbFormRenk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormRenk.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmbFormRenk.Items.AddRange(New Object() {"Majenta", "Yeşil", "Turuncu", "Mavi"})
        Me.cmbFormRenk.Name = "cmbFormRenk"
        Me.cmbFormRenk.Size = New System.Drawing.Size(100, 62)
        '
        'cmdFormYazdir
        '
        Me.cmdFormYazdir.AutoSize = False
        Me.cmdFormYazdir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PDFOlarakKaydetToolStripMenuItem})
        Me.cmdFormYazdir.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdFormYazdir.Image = CType(resources.GetObject("cmdFormYazdir.Image"), System.Drawing.Image)
        Me.cmdFormYazdir.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdFormYazdir.Name = "cmdFormYazdir"
        Me.cmdFormYazdir.Size = New System.Drawing.Size(60, 60)
        Me.cmdFormYazdir.Text = "Yazdır"
        Me.cmdFormYazdir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdFormYazdir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'PDFOlarakKaydetToolStripMenuItem
        '
        Me.PDFOlarakKaydetToolStripMenuItem.Name = "PDFOlarakKaydetToolStripMenuItem"
        Me.PDFOlarakKaydetToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.PDFOlarakKaydetToolStripMenuItem.Text = "PDF Olarak Kaydet"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 62)
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.AutoSize = False
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFormAdi, Me.mnuBarkodGizle})
        Me.ToolStripSplitButton1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(90, 60)
        Me.ToolStripSplitButton1.Text = "Seçenekler"
        Me.ToolStripSplitButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripSplitButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuFormAdi
        '
        Me.mnuFormAdi.CheckOnClick = True
        Me.mnuFormAdi.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.mnuFormAdi.Name = "mnuFormAdi"
        Me.mnuFormAdi.Size = New System.Drawing.Size(177, 24)
        Me.mnuFormAdi.Text = "Form Adını Yaz"
        '
        'mnuBarkodGizle
        '
        Me.mnuBarkodGizle.CheckOnClick = True
        Me.mnuBarkodGizle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.mnuBarkodGizle.Name = "mnuBarkodGizle"
        Me.mnuBarkodGizle.Size = New System.Drawing.Size(177, 24)
        Me.mnuBarkodGizle.Text = "Barkod Gizle"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 62)
        '
        'cmdAlanSil
        '
        Me.cmdAlanSil.AutoSize = False
        Me.cmdAlanSil.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdAlanSil.Image = CType(resources.GetObject("cmdAlanSil.Image"), System.Drawing.Image)
        Me.cmdAlanSil.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAlanSil.Name = "cmdAlanSil"
        Me.cmdAlanSil.Size = New System.Drawing.Size(70, 60)
        Me.cmdAlanSil.Text = "Alan Sil"
        Me.cmdAlanSil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdAlanDuzenle
        '
        Me.cmdAlanDuzenle.AutoSize = False
        Me.cmdAlanDuzenle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cmdAlanDuzenle.Image = CType(resources.GetObject("cmdAlanDuzenle.Image"), System.Drawing.Image)
        Me.cmdAlanDuzenle.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAlanDuzenle.Name = "cmdAlanDuzenle"
        Me.cmdAlanDuzenle.Size = New System.Drawing.Size(100, 60)
        Me.cmdAlanDuzenle.Text = "Alan Düzenle"
        Me.cmdAlanDuzenle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'pdiRapor
        '
        Me.pdiRapor.UseEXDialog = True
        '
        'ppdRapor
        '
        Me.ppdRapor.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ppdRapor.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ppdRapor.ClientSize = New System.Drawing.Size(400, 300)
        Me.ppdRapor.Document = Me.pdRapor
        Me.ppdRapor.Enabled = True
        Me.ppdRapor.Icon = CType(resources.GetObject("ppdRapor.Icon"), System.Drawing.Icon)
        Me.ppdRapor.Name = "ppdRapor"
        Me.ppdRapor.Text = "Baskı önizleme"
        Me.ppdRapor.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "İpucu"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDurum, Me.lblSecim})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 633)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1256, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblDurum
        '
        Me.lblDurum.Name = "lblDurum"
        Me.lblDurum.Size = New System.Drawing.Size(19, 17)
        Me.lblDurum.Text = "    "
        '
        'lblSecim
        '
        Me.lblSecim.Name = "lblSecim"
        Me.lblSecim.Size = New System.Drawing.Size(31, 17)
        Me.lblSecim.Text = "        "
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1256, 655)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormMatik"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.tsOgrenci.ResumeLayout(False)
        Me.tsOgrenci.PerformLayout()
        Me.Ogrenciler.ResumeLayout(False)
        CType(Me.dgvOgrenci, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvAlanlar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picSecim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAlan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIzgara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
