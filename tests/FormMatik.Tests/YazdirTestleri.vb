Imports System.IO

' Ana pencereden yazdırma: önizleme, yazıcı ve PDF.
Public Class YazdirTestleri

    ''' <summary>
    ''' Adds a form named "Deneme Formu" on A4 through the two dialogs cmdFormEkle raises. It then
    ''' draws two fields by clicking two grid squares each and pressing Button1, and fills in their
    ''' titles and values in dgvAlanlar.
    ''' </summary>
    Private Shared Sub FormHazirla(ByVal F As frmMain)
        F.TabControl1.SelectedTab = F.TabPage2
        ' One queued answer per dialog: the form's name, then its size.
        Ortam.Yanitla("Deneme Formu|OK", "A4|OK")
        F.cmdFormEkle.PerformClick()
        ' Alan 1 dikey bir metin, alan 2 numara kabarcıkları.
        For Each Kareler As Integer() In {New Integer() {6, 12, 6, 14}, New Integer() {3, 3, 12, 6}}
            For i As Integer = 0 To 2 Step 2
                sbKareBul(Kareler(i), Kareler(i + 1))
                ' The click lands 5 units right of and below the position sbKareBul leaves in
                ' SonKareX and SonKareY; picForm_Click is called by name with picSecim as sender.
                OgrencilerTestleri.Cagir(F, "picForm_Click", F.picSecim, New MouseEventArgs(MouseButtons.Left, 1, CInt(SonKareX + 5), CInt(SonKareY + 5), 0))
            Next
            F.Button1.PerformClick()
        Next
        F.dgvAlanlar.Rows(0).Cells("AlanTuru").Value = 5
        F.dgvAlanlar.Rows(0).Cells("Baslik").Value = "Dikey"
        F.dgvAlanlar.Rows(0).Cells("Degerler").Value = "Ad"
        F.dgvAlanlar.Rows(1).Cells("Baslik").Value = "Numara"
        F.dgvAlanlar.Rows(1).Cells("Degerler").Value = "0123456789"
    End Sub

    ' Where the form's page puts the top and the middle of its name, the top-left corner of its
    ' first timing mark and the bottom of its fields, in points (the page drawn at 100 dots an inch).
    Private Shared Function FormYerleri(ByVal Sayfa As Image) As Double()
        ' Koyular gives one flag per pixel, row by row, so pixel (x, y) is Murekkep(y * W + x).
        Dim Murekkep() As Boolean = Ortam.Koyular(Sayfa)
        Dim W As Integer = Sayfa.Width
        Dim Koyu = Function(x As Integer, y As Integer) Murekkep(y * W + x)
        ' Only columns from 60 on are searched; at 100 dots an inch, 60 pixels is about 1.5 cm,
        ' which leaves out the timing marks nearer the left edge.
        Dim Ust As Integer = Enumerable.Range(0, Sayfa.Height).First(Function(y) Enumerable.Range(60, W - 60).Any(Function(x) Koyu(x, y)))
        ' The name is taken as the ink in the 12 rows from Ust; halfway between its leftmost and
        ' rightmost dark columns is its horizontal middle.
        Dim Ad As List(Of Integer) = Enumerable.Range(Ust, 12).SelectMany(Function(y) Enumerable.Range(60, W - 60).Where(Function(x) Koyu(x, y))).ToList
        ' The marks stand 0.5 to 0.85 cm from the left edge.
        Dim Isaret As Integer = Enumerable.Range(0, Sayfa.Height).First(Function(y) Koyu(27, y))
        ' Two rows below that top, the first dark column is the mark's left edge.
        Dim Sol As Integer = Enumerable.Range(0, W).First(Function(x) Koyu(x, Isaret + 2))
        Dim Alt As Integer = Enumerable.Range(0, Sayfa.Height).Last(Function(y) Enumerable.Range(60, W - 60).Any(Function(x) Koyu(x, y)))
        ' 0.72 converts pixels at 100 dots an inch to points at 72 an inch, so a row at pixel 250
        ' is 180 points. The order is top, name middle, mark top, mark left, fields' bottom.
        Return {Ust * 0.72, (Ad.Min + Ad.Max) / 2 * 0.72, Isaret * 0.72, Sol * 0.72, Alt * 0.72}
    End Function

    <Fact>
    Public Sub Yazdir_OnizlemeRenkSecimiyleAcilirVeYaziciyaDemoIleBasar()
        ' The folder is created first, and Baslangic, a second before now, is later handed to
        ' BasilanPdf.
        Directory.CreateDirectory(Ortam.PdfKlasoru)
        Dim Baslangic As DateTime = DateTime.Now.AddSeconds(-1)
        Using O As New Ortam
            Dim Onizlenen() As Double = Nothing
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Dim Araclar As ToolStrip = fncOnizlemeAraclari(F.ppdRapor)
                               Assert.Contains("Yazdır", Araclar.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                               Dim Renk As ToolStripComboBox = Araclar.Items.OfType(Of ToolStripComboBox).Single
                               Assert.Equal({"Renkli", "Gri Tonlamalı"}, Renk.Items.Cast(Of String).ToArray)
                               FormHazirla(F)
                               ' A text filled from the student's data shows its sample text (Degerler) on the form.
                               F.dgvAlanlar.Rows(0).Cells("MetinAlan").Value = "Adı Soyadı"
                               F.mnuFormAdi.Checked = True
                               Dim Sayfa As Integer = 0
                               ' PrintPage fires once for the preview's page and once more when
                               ' Yazdır prints, hence the 2 checked after the preview closes.
                               AddHandler F.pdRapor.PrintPage, Sub(s, e) Sayfa += 1
                               ' The handler is set up before cmdFormYazdir opens the preview, and
                               ' it closes the preview itself so the click returns.
                               Ortam.Gorununce(Function() F.ppdRapor, Sub(p)
                                                                          Assert.True(Sayfa > 0)
                                                                          Dim Onizleme As Image = Ortam.OnizlemeSayfasi(F.pdRapor)
                                                                          sbKareBul(6, 12)
                                                                          Dim Murekkep() As Boolean = Ortam.Koyular(Onizleme)
                                                                          ' Ink is looked for in the 30 pixel rows above
                                                                          ' square (6,12) and in 16 columns from its left,
                                                                          ' where field 1's vertical text stands.
                                                                          Assert.Contains(True, Enumerable.Range(CInt(SonKareY) - 30, 30).SelectMany(Function(y) Enumerable.Range(CInt(SonKareX), 16).Select(Function(x) Murekkep(y * Onizleme.Width + x))))
                                                                          Onizlenen = FormYerleri(Onizleme)
                                                                          ' The answer for the print dialog that Yazdır opens
                                                                          ' is queued before the click.
                                                                          Ortam.Yanitla("OK")
                                                                          Araclar.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Yazdır").PerformClick()
                                                                          p.Close()
                                                                      End Sub)
                               F.cmdFormYazdir.PerformButtonClick()
                               Assert.Equal(2, Sayfa)
                           End Sub)
            Dim Basilan As String = Ortam.BasilanPdf(Baslangic)
            Assert.Contains("DEMO", Ortam.PdfMetni(Basilan))
            ' The printed page's text and marks stand where the preview puts them.
            Using Sayfa As New Bitmap(Ortam.SayfaResmi(Basilan, 1, O.Klasor, 100))
                Dim Yerler() As Double = FormYerleri(Sayfa)
                ' The numbers' field follows a vertical text, and still stands where the preview puts it.
                For i As Integer = 0 To 4
                    ' Each of the five positions must agree within 2 points; the failure message
                    ' lists both sets.
                    Assert.True(Math.Abs(Onizlenen(i) - Yerler(i)) <= 2, String.Join(" ", Onizlenen) & " / " & String.Join(" ", Yerler))
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PdfOlarakKaydet_FormAdiVeDemoIleYazar()
        Using O As New Ortam
            Dim Dosya As String = Path.Combine(O.Klasor, "form.pdf")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormHazirla(F)
                               ' With no title, field 1's only text is its sample "Öğrencinin
                               ' Adı", which the PDF must contain.
                               F.dgvAlanlar.Rows(0).Cells("Baslik").Value = ""
                               F.dgvAlanlar.Rows(0).Cells("MetinAlan").Value = "Adı Soyadı"
                               F.dgvAlanlar.Rows(0).Cells("Degerler").Value = "Öğrencinin Adı"
                               ' Answers the save dialog with the target path and its Save button.
                               Ortam.Yanitla(Dosya & "|Save")
                               F.PDFOlarakKaydetToolStripMenuItem.PerformClick()
                           End Sub)
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Deneme Formu", Metin)
            Assert.Contains("DEMO", Metin)
            Assert.Contains("Numara", Metin)
            Assert.Contains("Öğrencinin Adı", Metin)
        End Using
    End Sub

End Class
