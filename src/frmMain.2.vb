Imports System.IO.File
Imports System.Drawing.Printing


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Default Declerations of the Form for Windows' sake"
    Public Sub New()
        InitializeComponent()
        dsOgrenci = New DataSet
        'Önizleme penceresine eklenen yazdır düğmesi ve renk seçimi
        PDB = New ToolStripButton("Yazdır")
        PDC = New ToolStripComboBox
    End Sub

#End Region

End Class
