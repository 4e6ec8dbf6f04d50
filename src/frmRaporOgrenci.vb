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

    Friend WithEvents ppdRapor As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbFormAdi As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOptik As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstSiniflar As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dgvRapor As DataGridView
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
    Private WithEvents PDB As System.Windows.Forms.ToolStripButton

    Private Sub PDB_Click1(sender As Object, e As EventArgs) Handles PDB.Click
        ' Any error in this handler is skipped silently, so a failing assignment or Print call
        ' ends with no message.
        On Error Resume Next
        ' Reset the shared counters on every click, before the dialog, so they are reset even when
        ' the user then cancels.
        SonSatir = 1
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
        Dim DialogResult As DialogResult = pdiRapor.ShowDialog(Me)
        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' This mapping must stay the same as the one above, so the document printed is the one
            ' whose settings were chosen in the dialog.
            If MySonRaporTuru = "Optik" Then pdOptik.Print()
            If MySonRaporTuru = "Kodlama" Then pdKodlama.Print()
            If MySonRaporTuru = "Rapor" Then pdRapor.Print()
            If MySonRaporTuru = "Mevcut" Then pdMevcut.Print()
        End If
    End Sub


    Private Sub frmRaporOgrenci_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Turns the main window back on when this screen closes.
        My.Forms.frmMain.Enabled = True
    End Sub
End Class
