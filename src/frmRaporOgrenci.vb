Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports MessagingToolkit.QRCode
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Data.OleDb
Imports System.Data.Common

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Preview dialog for the optical forms. cmdOptik_Click assigns its document and shows it, and
    ''' Load adds the print button and the colour combo to its toolbar.
    ''' </summary>
    Friend WithEvents ppdRapor As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As Label
    ''' <summary>
    ''' Bound in Load to the Formlar table. Its SelectedValue is the form Id that cmdOptik_Click
    ''' uses to read the paper size, and it is enabled only while the grid lists students.
    ''' </summary>
    Friend WithEvents cmbFormAdi As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOptik As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each row holds the school code, with class and section as subitems. The checked rows decide
    ''' which students sbSorgula puts into dgvRapor.
    ''' </summary>
    Friend WithEvents lstSiniflar As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dgvRapor As DataGridView
    ''' <summary>
    ''' Print dialog used from the preview's own button. Its Document is picked from MySonRaporTuru
    ''' before it opens.
    ''' </summary>
    Friend WithEvents pdiRapor As PrintDialog
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents dgvAlanlar As DataGridView
    Friend WithEvents AlanNo As DataGridViewTextBoxColumn
    Friend WithEvents AlanTuru As DataGridViewTextBoxColumn
    Friend WithEvents AlanAdi As DataGridViewTextBoxColumn
    Friend WithEvents IlkSutun As DataGridViewTextBoxColumn
    Friend WithEvents IlkSatir As DataGridViewTextBoxColumn
    Friend WithEvents SutunSayisi As DataGridViewTextBoxColumn
    Friend WithEvents SatirSayisi As DataGridViewTextBoxColumn
    Friend WithEvents Degerler As DataGridViewTextBoxColumn
    Friend WithEvents SatirdanOku As DataGridViewTextBoxColumn
    Friend WithEvents Baslik As DataGridViewTextBoxColumn
    Friend WithEvents FontSize As DataGridViewTextBoxColumn
    Friend WithEvents Logo As DataGridViewTextBoxColumn
    Friend WithEvents FontName As DataGridViewTextBoxColumn
    Friend WithEvents FontBold As DataGridViewTextBoxColumn
    Friend WithEvents MetinAlan As DataGridViewTextBoxColumn
    Friend WithEvents IlkNumara As DataGridViewTextBoxColumn
    Friend WithEvents GolgeKaydir As DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontName As DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontSize As DataGridViewTextBoxColumn
    Friend WithEvents BaslikFontBold As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents trbYatay As TrackBar
    Friend WithEvents trbDusey As TrackBar
    Friend WithEvents chkKodlama As CheckBox
    Friend WithEvents pdKodlama As Printing.PrintDocument
    Friend WithEvents txtYatayDuzeltme As TextBox
    Friend WithEvents txtDuseyDuzeltme As TextBox
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents txtAralik As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdRapor As Button
    Friend WithEvents pdRapor As Printing.PrintDocument
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents chkPdf As CheckBox
    Friend WithEvents cmdSinifMevcutlari As Button
    Friend WithEvents pdMevcut As Printing.PrintDocument
    Friend WithEvents TextBox2 As TextBox
    ''' <summary>
    ''' Created in Load rather than by the designer. Because it is WithEvents, the Handles clause
    ''' below binds as soon as Load assigns the new button.
    ''' </summary>
    Private WithEvents cmdOnizlemeYazdir As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Like cmdOptik_Click before the preview, this sets SonSatir back to 1 and MyFormSayisi to 0,
    ''' so the print run starts again from the first row instead of where the preview stopped.
    ''' </summary>
    Private Sub cmdOnizlemeYazdir_Click(sender As Object, e As EventArgs) Handles cmdOnizlemeYazdir.Click
        ' Any error in this handler is skipped, so a failing assignment goes unnoticed; a failed
        ' Print call is reported.
        On Error Resume Next
        ' Reset the shared counters on every click, before the dialog, so they are reset even when
        ' the user then cancels.
        SonSatir = 1
        ' SonSinif and SonSinav are reset only here, not in cmdOptik_Click.
        SonSinif = ""
        SonSinav = 0
        MyFormSayisi = 0
        Me.Cursor = Cursors.WaitCursor
        ' MySonRaporTuru must be exactly "Optik", "Kodlama", "Rapor" or "Mevcut". Any other value
        ' leaves the dialog on its previous document and prints nothing.
        If MySonRaporTuru = "Optik" Then pdiRapor.Document = pdOptik
        If MySonRaporTuru = "Kodlama" Then pdiRapor.Document = pdKodlama
        If MySonRaporTuru = "Rapor" Then pdiRapor.Document = pdRapor
        If MySonRaporTuru = "Mevcut" Then pdiRapor.Document = pdMevcut
        Me.Cursor = Cursors.Default
        ' Only OK prints. Any other result leaves the page unprinted.
        Dim Sonuc As DialogResult = pdiRapor.ShowDialog(Me)
        If Sonuc = Windows.Forms.DialogResult.OK Then
            ' The preview leaves its own controller on the document under Mono; printing needs the standard one, set up for Mono's printer.
            pdiRapor.Document.PrintController = New YaziciDenetcisi
            ' This mapping must stay the same as the one above, so the document printed is the one
            ' whose settings were chosen in the dialog.
            If MySonRaporTuru = "Optik" Then sbYazdir(pdOptik)
            If MySonRaporTuru = "Kodlama" Then sbYazdir(pdKodlama)
            If MySonRaporTuru = "Rapor" Then sbYazdir(pdRapor)
            If MySonRaporTuru = "Mevcut" Then sbYazdir(pdMevcut)
        End If
    End Sub


    Private Sub frmRaporOgrenci_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Turns the main window back on when this screen closes.
        My.Forms.frmMain.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the class list and the form list. It then restores the saved offsets and adds the
    ''' print button and colour choice to the preview toolbar.
    ''' </summary>
    Private Sub frmRaporOgrenci_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' One checkable row per school, class and section that has students.
        Sorgu = "Select distinct okul_kodu, sinif, sube from Ogrenciler order by okul_kodu, sinif, sube"
        ' sdaGenel and dsGenel are shared fields reused by every query in this class. Each new
        ' DataSet replaces the previous result.
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        For Each Satir As DataRow In dsGenel.Tables(0).Rows
            ' Prefixing "" turns a DBNull column into empty text instead of an error.
            Dim li As ListViewItem = lstSiniflar.Items.Add("" & Satir("okul_kodu"))
            li.SubItems.Add("" & Satir("sinif"))
            li.SubItems.Add("" & Satir("sube"))
        Next

        Sorgu = "Select Id, form_adi from Formlar order by form_adi"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        ' DisplayMember and ValueMember are set before DataSource, so binding shows form_adi while
        ' SelectedValue returns Id.
        cmbFormAdi.DisplayMember = "form_adi"
        cmbFormAdi.ValueMember = "Id"
        cmbFormAdi.DataSource = dsGenel.Tables(0)

        ' TrackBar.Value throws if the saved setting is outside the bar's Minimum to Maximum
        ' range.
        trbYatay.Value = My.Settings.YatayKaydirma
        trbDusey.Value = My.Settings.DuseyKaydirma
        ' The scroll handlers are called directly so that whatever they derive from the bar value
        ' is applied as if the user had moved it.
        trbYatay_Scroll(trbYatay, EventArgs.Empty)
        trbDusey_Scroll(trbDusey, EventArgs.Empty)

        cmdOnizlemeYazdir = New ToolStripButton("Yazdır")
        cmbOnizlemeRenk = New ToolStripComboBox
        cmbOnizlemeRenk.Items.Add("Renkli")
        cmbOnizlemeRenk.Items.Add("Gri Tonlamalı")
        ' Index 0 is "Renkli", so colour preview is the default. DropDownList stops the user
        ' typing a value of their own.
        cmbOnizlemeRenk.SelectedIndex = 0
        cmbOnizlemeRenk.DropDownStyle = ComboBoxStyle.DropDownList
        fncOnizlemeAraclari(ppdRapor).Items.Add(cmdOnizlemeYazdir)
        fncOnizlemeAraclari(ppdRapor).Items.Add(cmbOnizlemeRenk)
    End Sub

    ''' <summary>
    ''' Re-queries on every selection change, then allows a form choice only when at least one
    ''' student row came back.
    ''' </summary>
    Private Sub lstSiniflar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSiniflar.SelectedIndexChanged
        ' The students of the checked classes.
        sbSorgula()
        cmbFormAdi.Enabled = dgvRapor.Rows.Count > 0
    End Sub

    ''' <summary>
    ''' One handler serves all three menu items, told apart by sender identity. It then calls the
    ''' selection handler because checking items in code does not re-run the query.
    ''' </summary>
    Private Sub SinifSecimi_Click(sender As Object, e As EventArgs) Handles TümünüSeçToolStripMenuItem.Click, SeçimiKaldırToolStripMenuItem.Click, TersineÇevirToolStripMenuItem.Click
        For Each li As ListViewItem In lstSiniflar.Items
            If sender Is TümünüSeçToolStripMenuItem Then li.Checked = True
            If sender Is SeçimiKaldırToolStripMenuItem Then li.Checked = False
            If sender Is TersineÇevirToolStripMenuItem Then li.Checked = Not li.Checked
        Next
        lstSiniflar_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Either writes a PDF and returns, or sizes the chosen print document from the form record and
    ''' opens it in the preview.
    ''' </summary>
    Private Sub cmdOptik_Click(sender As Object, e As EventArgs) Handles cmdOptik.Click
        ' One form per selected student: the coding only, or the whole form.
        If dgvRapor.SelectedRows.Count = 0 Then
            MsgBox("Lütfen optik formu yazdırılacak öğrencileri seçiniz.", MsgBoxStyle.OkOnly, "Uyarı")
            Exit Sub
        End If
        ' The PDF path returns before the form record is read, so the page settings below apply
        ' only to printing.
        If chkPdf.Checked Then
            If chkKodlama.Checked Then sbKodlamaPdf() Else sbOptikPdf()
            Exit Sub
        End If

        ' With coding only, the row spacing comes from txtAralik. The full form uses a fixed
        ' 4.233.
        Dim Belge As PrintDocument = If(chkKodlama.Checked, pdKodlama, pdOptik)
        Dim Aralik As Double = If(chkKodlama.Checked, Convert.ToDouble(txtAralik.Value), 4.233)
        Sorgu = "Select * from Formlar where Id=@Id"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        sdaGenel.SelectCommand.Parameters.AddWithValue("@Id", cmbFormAdi.SelectedValue)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        Belge.DefaultPageSettings.Landscape = False
        ' PaperSize counts hundredths of an inch, so 827 by 1169 is 8.27 by 11.69 inches.
        If dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A4" Then
            Belge.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
            MyBarkodSayisi = 65
        ElseIf dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A5" Then
            Belge.DefaultPageSettings.PaperSize = New PaperSize("A5", 583, 827)
            Belge.DefaultPageSettings.Landscape = dsGenel.Tables(0).Rows(0).Item("yatay").ToString = "Evet"
            MyBarkodSayisi = If(Belge.DefaultPageSettings.Landscape, 30, 45)
        Else
            ' Genislik and Yukseklik are millimetres; the paper counts hundredths of an inch. The
            ' marks fit below 1.7 cm (17 mm), as the grid's rows do.
            Belge.DefaultPageSettings.PaperSize = New PaperSize("Özel", CInt(dsGenel.Tables(0).Rows(0).Item("Genislik") / 0.254), CInt(dsGenel.Tables(0).Rows(0).Item("Yukseklik") / 0.254))
            ' Example for a 297 mm custom height with Aralik 4.233: (297 - 17) / 4.233 = 66.15,
            ' which rounds to 66, minus 1 gives 65, the same count as A4. Math.Round uses banker's
            ' rounding when the value lies exactly on .5.
            MyBarkodSayisi = Math.Round((dsGenel.Tables(0).Rows(0).Item("Yukseklik") - 17) / Aralik, 0) - 1
        End If
        ' Margins are in hundredths of an inch, so each is 0.05 inch.
        Belge.DefaultPageSettings.Margins = New Margins(5, 5, 5, 5)
        ' Bounds is the whole page, margins included, and already swapped for landscape, so the A5
        ' landscape width is 827.
        myPrintableAreaHeight = Belge.DefaultPageSettings.Bounds.Height
        myPrintableAreaWidth = Belge.DefaultPageSettings.Bounds.Width

        SonSatir = 1
        MyFormSayisi = 0
        ' The print button in the preview reads this value to print the same document that was
        ' previewed.
        MySonRaporTuru = If(chkKodlama.Checked, "Kodlama", "Optik")
        ' Clearing the document first makes the next assignment a real change, even when the same
        ' PrintDocument is previewed again.
        ppdRapor.Document = Nothing
        cmbOnizlemeRenk.Visible = True
        ppdRapor.Document = Belge
        ppdRapor.WindowState = FormWindowState.Maximized
        ' Modal: control returns here only after the preview closes.
        ppdRapor.ShowDialog(Me)
    End Sub
End Class
