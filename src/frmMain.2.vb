Imports System.IO.File
Imports System.Drawing.Printing


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Default Declerations of the Form for Windows' sake"

#End Region

End Class
