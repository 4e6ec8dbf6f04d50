' Lets the user preview and print the report, and paints the grid's selected areas as translucent
' boxes over a picture. Printing happens through sbYazdir only after the dialog returns OK, while
' sbAlanCiz rebuilds the overlay from dgvAlanlar's selection each time it runs.
Option Explicit On
Imports MessagingToolkit.QRCode.Codec
Imports MessagingToolkit.QRCode.Codec.Data
Imports MessagingToolkit.QRCode.Codec.Util
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents cmdOnizlemeYazdir As System.Windows.Forms.ToolStripButton

    Private Sub cmdOnizlemeYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOnizlemeYazdir.Click

        ' An error on any line below skips that line and runs the next; a failed print is reported.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The dialog must hold the document before ShowDialog is called.
        pdiRapor.Document = pdRapor
        Me.Cursor = Cursors.Default
        Dim sonuc As DialogResult = pdiRapor.ShowDialog(Me)

        ' Cancel closes the dialog without printing.
        If sonuc = DialogResult.OK Then
            ' The preview leaves its own controller on the document under Mono; printing needs the standard one, set up for Mono's printer.
            pdRapor.PrintController = New YaziciDenetcisi
            sbYazdir(pdRapor)
        End If
    End Sub

    Public Sub sbAlanCiz()
        picAlan.Parent = picIzgara
        picAlan.Left = 0
        picAlan.Top = 0
        ' The overlay takes the size of picForm's image.
        Dim OnPlan As New Bitmap(picForm.Image.Width, picForm.Image.Height)
        OnPlan.MakeTransparent(Color.White)
        Dim grAlan As Graphics = Graphics.FromImage(OnPlan)
        For Each Satir As DataGridViewRow In dgvAlanlar.SelectedRows
            Dim AlanKutusu As Rectangle
            AlanKutusu = New Rectangle
            ' sbKareBul is called for its side effect: SonKareX and SonKareY are read right after
            ' as this row's top-left corner.
            sbKareBul(Satir.Cells("IlkSatir").Value, Satir.Cells("IlkSutun").Value)
            AlanKutusu.X = SonKareX
            AlanKutusu.Y = SonKareY
            ' Counts are scaled by 0.4233 and pixels per cm, so 10 rows at MyPixelPerCmY 40 give
            ' 169.32, stored as 169.
            AlanKutusu.Height = (0.4233 * Satir.Cells("SatirSayisi").Value) * MyPixelPerCmY
            AlanKutusu.Width = (0.4233 * Satir.Cells("SutunSayisi").Value) * MyPixelPerCmX

            Dim SeciliBrs As SolidBrush
            ' The current row is yellow and other selected rows green, both at alpha 100.
            If Satir Is dgvAlanlar.CurrentRow Then
                SeciliBrs = New SolidBrush(Color.FromArgb(100, System.Drawing.Color.Yellow))
            Else
                SeciliBrs = New SolidBrush(Color.FromArgb(100, System.Drawing.Color.Green))
            End If
            grAlan.FillRectangle(SeciliBrs, AlanKutusu)
            SeciliBrs.Dispose()
        Next
        grAlan.Dispose()

        ' With no rows selected, an empty overlay replaces the old one.
        If picAlan.Image IsNot Nothing Then picAlan.Image.Dispose()
        picAlan.Image = OnPlan
        picAlan.Width = OnPlan.Width
        picAlan.Height = OnPlan.Height
        picAlan.Left = 0
        picAlan.Top = 0
    End Sub

End Class
