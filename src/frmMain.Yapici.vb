Imports System.IO.File
Imports System.Drawing.Printing


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Default Declerations of the Form for Windows' sake"
    Public Sub New()
        InitializeComponent()
        ' Mono works out the anchoring of the Hakkında tab's group when the page's layout resumes,
        ' at the size TabControl1 gave the page before it had its own; it is worked out at the page's size.
        TabPage1.SuspendLayout()
        TabPage1.Size = TabControl1.DisplayRectangle.Size
        TabPage1.ResumeLayout(False)
        ' Mono sizes an empty ToolStripTextBox 0 pixels wide; the search box keeps the width it is designed with.
        ToolStripTextBox1.TextBox.MinimumSize = New Size(148, 0)
        dsOgrenci = New DataSet
        'Önizleme penceresine eklenen yazdır düğmesi ve renk seçimi
        cmdOnizlemeYazdir = New ToolStripButton("Yazdır")
        cmbOnizlemeRenk = New ToolStripComboBox
    End Sub

#End Region

End Class
