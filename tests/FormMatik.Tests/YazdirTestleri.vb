Imports System.IO

' Ana pencereden yazdırma: önizleme, yazıcı ve PDF.
Public Class YazdirTestleri

    Private Shared ReadOnly PdfKlasoru As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Shared Sub FormHazirla(ByVal F As frmMain)
        F.TabControl1.SelectedTab = F.TabPage2
        Ortam.Yanitla("Deneme Formu|OK", "A4|OK")
        F.cmdFormEkle.PerformClick()
        sbKareBul(3, 3)
        OgrencilerTestleri.Cagir(F, "picForm_Click", F.picSecim, New MouseEventArgs(MouseButtons.Left, 1, CInt(SonKareX + 5), CInt(SonKareY + 5), 0))
        sbKareBul(12, 6)
        OgrencilerTestleri.Cagir(F, "picForm_Click", F.picSecim, New MouseEventArgs(MouseButtons.Left, 1, CInt(SonKareX + 5), CInt(SonKareY + 5), 0))
        F.Button1.PerformClick()
        F.dgvAlanlar.Rows(0).Cells("Baslik").Value = "Numara"
        F.dgvAlanlar.Rows(0).Cells("Degerler").Value = "0123456789"
    End Sub

    <Fact>
    Public Sub Yazdir_OnizlemeRenkSecimiyleAcilirVeYaziciyaDemoIleBasar()
        Directory.CreateDirectory(PdfKlasoru)
        Dim Baslangic As DateTime = DateTime.Now.AddSeconds(-1)
        Using O As New Ortam
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Dim Araclar As ToolStrip = fncOnizlemeAraclari(F.ppdRapor)
                               Assert.Contains("Yazdır", Araclar.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                               Dim Renk As ToolStripComboBox = Araclar.Items.OfType(Of ToolStripComboBox).Single
                               Assert.Equal({"Renkli", "Gri Tonlamalı"}, Renk.Items.Cast(Of String).ToArray)
                               FormHazirla(F)
                               Dim Sayfa As Integer = 0
                               AddHandler F.pdRapor.PrintPage, Sub(s, e) Sayfa += 1
                               Ortam.Gorununce(Function() F.ppdRapor, Sub(p)
                                                                          Assert.True(Sayfa > 0)
                                                                          Ortam.Yanitla("OK")
                                                                          Araclar.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Yazdır").PerformClick()
                                                                          p.Close()
                                                                      End Sub)
                               F.cmdFormYazdir.PerformButtonClick()
                               Assert.Equal(2, Sayfa)
                           End Sub)
        End Using
        Dim Yeni As String = Nothing
        For i As Integer = 1 To 60
            Yeni = Directory.GetFiles(PdfKlasoru).FirstOrDefault(Function(d) File.GetLastWriteTime(d) > Baslangic)
            If Yeni IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(Yeni)
        Threading.Thread.Sleep(1000)
        Assert.Contains("DEMO", Ortam.PdfMetni(Yeni))
    End Sub

    <Fact>
    Public Sub PdfOlarakKaydet_FormAdiVeDemoIleYazar()
        Using O As New Ortam
            Dim Dosya As String = Path.Combine(O.Klasor, "form.pdf")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               FormHazirla(F)
                               Ortam.Yanitla(Dosya & "|Save")
                               F.PDFOlarakKaydetToolStripMenuItem.PerformClick()
                           End Sub)
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Deneme Formu", Metin)
            Assert.Contains("DEMO", Metin)
            Assert.Contains("Numara", Metin)
        End Using
    End Sub

End Class
