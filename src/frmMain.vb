' Holds the main window's state: the controls and components it owns, a Boolean flag, and private
' fields for a SQL Server data path (a DataSet, an adapter and a command builder). Most controls
' are declared WithEvents so that handlers written with Handles clauses attach automatically to
' whatever control is assigned to the field. The controls include a student toolbar and grid, and
' a field grid with text columns. There are also picture boxes, a second toolbar for saving,
' deleting and printing forms, and a print document with print and preview dialogs. The designer
' attribute makes the Windows Forms designer treat the class as generated.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for components that are not controls, such as the timer and tooltip; disposing it
    ''' disposes each component registered in it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'Yeniden Adlandırma Formu
    Dim FormAcildi As Boolean
    'Veri Tabanı Bağlantısı
    Dim dsOgrenci As DataSet
    ''' <summary>
    ''' Class-level Dim is Private, so the DataSet, adapter and builder are reachable only inside
    ''' frmMain, and each starts as Nothing until assigned. An adapter's Fill loads rows into a
    ''' DataSet, and its Update writes changed rows back through the insert, update and delete
    ''' commands it holds.
    ''' </summary>
    Dim sdaOgrenci As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' A command builder derives those insert, update and delete commands from the adapter's
    ''' SELECT. That query must return a primary key or unique column, otherwise generating the
    ''' update and delete commands fails.
    ''' </summary>
    Dim scbOgrenci As SqlClient.SqlCommandBuilder

    ''' <summary>
    ''' Because the field is WithEvents, assigning a different control to it detaches Handles-bound
    ''' handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents fbdOgrenci As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ofdOgrenci As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdKayit As System.Windows.Forms.Button
    Friend WithEvents lblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLisans As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tsOgrenci As System.Windows.Forms.ToolStrip
    Friend WithEvents Yeni As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ekle As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExceldenAl As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TsOgrenci_Sinif As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Split button: clicking its main part raises ButtonClick, while each item in its drop-down
    ''' raises its own Click event.
    ''' </summary>
    Friend WithEvents Secim As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TümünüSeçToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeçimiTemizleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeçimiTersineÇevirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton4 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TopluResimEkleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResmiSilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TümünüToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeçiliResmiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ogrenciler As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvAlanlar As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents picForm As System.Windows.Forms.PictureBox
    Friend WithEvents pdiRapor As System.Windows.Forms.PrintDialog
    Friend WithEvents ppdRapor As System.Windows.Forms.PrintPreviewDialog
    ''' <summary>
    ''' PrintDocument raises PrintPage once per page, and setting HasMorePages in that handler asks
    ''' for another page. The print and preview dialogs act on a document only after it is assigned
    ''' to their Document property.
    ''' </summary>
    Friend WithEvents pdRapor As System.Drawing.Printing.PrintDocument
    Friend WithEvents dgvOgrenci As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cldRenk As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' Text box columns edit every cell as text, so numeric settings such as sizes, counts and
    ''' positions arrive as strings unless the column's ValueType is set.
    ''' </summary>
    Friend WithEvents AlanNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AlanTuru As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AlanAdi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IlkSutun As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IlkSatir As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SutunSayisi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SatirSayisi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Degerler As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SatirdanOku As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Baslik As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FontSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Logo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FontName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FontBold As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MetinAlan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IlkNumara As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GolgeKaydir As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontBold As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbOkul As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents picIzgara As System.Windows.Forms.PictureBox
    Friend WithEvents picAlan As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblDurum As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents picSecim As System.Windows.Forms.PictureBox
    Friend WithEvents lblSecim As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSatirSutun As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdYukariTasi2 As System.Windows.Forms.Button
    Friend WithEvents cmdAsagiTasi2 As System.Windows.Forms.Button
    Friend WithEvents cmdSagaTasi2 As System.Windows.Forms.Button
    Friend WithEvents cmdSolaTasi2 As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdFormEkle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFormAdi As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' Split button: its body raises ButtonClick for a plain save, and the menu item beneath it
    ''' raises a separate Click.
    ''' </summary>
    Friend WithEvents cmdFormKaydet As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuFormFarkliKaydet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFormSil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFormRenk As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Typed as a drop-down button despite its name, so a click anywhere on it opens the menu
    ''' rather than raising a separate ButtonClick.
    ''' </summary>
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuFormAdi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBarkodGizle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdAlanSil As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdAlanDuzenle As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdFormYazdir As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents PDFOlarakKaydetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared with Dim instead of WithEvents, so Handles clauses cannot bind to it. Any event
    ''' handling for this combo box must go through AddHandler, and the field is Private to the
    ''' form.
    ''' </summary>
    Dim cmbOnizlemeRenk As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' Public array declared without bounds: it stays Nothing until ReDim or assignment, so
    ''' indexing it or reading Length before then throws NullReferenceException.
    ''' </summary>
    Public FormIdDizi() As Long


End Class
