Imports System.IO

' Yazdırma penceresi (frmRaporOgrenci): sınıflar, sınıf listeleri, mevcutlar, optik formlar.
Public Class YazdirmaPenceresiTestleri

    ' Üç sınıf seçilir; form: ad (metin), numara (kabarcık) ve QR alanı.
    Private Shared Sub Hazirla(ByVal O As Ortam)
        O.OrnekVeri()
        O.Calistir("Alter table Alanlar add golge_kaydir numeric(18) null default 0")
        O.Calistir("Alter table Alanlar add baslik_font_name varchar(20) null")
        O.Calistir("Alter table Alanlar add baslik_font_size numeric(3) null")
        O.Calistir("Alter table Alanlar add baslik_font_bold varchar(5) null")
        O.Calistir("Insert into Formlar (form_adi, boyut, yatay) values ('Deneme Sınavı', 'A4', 'Hayir')")
        Dim Alanlar(,) As Object = {{1, 5, "Adı Soyadı", 2, 5, 1, 10, "", "Hayir", "", "Adı Soyadı"},
                                    {2, 0, "Numara", 5, 5, 10, 3, "0123456789", "Hayir", "Numara", ""},
                                    {3, 6, "Karekod", 23, 5, 5, 5, "", "Hayir", "", "Adı Soyadı"}}
        For i As Integer = 0 To 2
            O.Calistir("Insert into Alanlar (form_id, alan_no, alan_turu, alan_adi, ilk_satir, ilk_sutun, satir_sayisi, sutun_sayisi, degerler, satirdan_oku, baslik, metin_alan, font_name, font_size, font_bold, ilk_numara, logo, golge_kaydir, baslik_font_name, baslik_font_size, baslik_font_bold) " &
                       "values (1, @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, 'Arial', 10, 'Hayir', 0, '', 0, 'Arial', 10, 'Hayir')",
                       Alanlar(i, 0), Alanlar(i, 1), Alanlar(i, 2), Alanlar(i, 3), Alanlar(i, 4), Alanlar(i, 5), Alanlar(i, 6), Alanlar(i, 7), Alanlar(i, 8), Alanlar(i, 9), Alanlar(i, 10))
        Next
    End Sub

    ' Yazdır düğmesiyle açılan pencere; verilen sınıflar işaretli.
    Private Shared Function Pencere(ByVal O As Ortam, ByVal ParamArray Siniflar() As String) As frmRaporOgrenci
        Dim F As frmMain = O.AnaPencere()
        F.ToolStripButton10.PerformClick()
        Dim R As frmRaporOgrenci = Global.FormMatik.My.MyProject.Forms.frmRaporOgrenci
        For Each li As ListViewItem In R.lstSiniflar.Items
            li.Checked = Siniflar.Contains(li.Text & "/" & li.SubItems(1).Text & "/" & li.SubItems(2).Text)
        Next
        OgrencilerTestleri.Cagir(R, "lstSiniflar_SelectedIndexChanged", R.lstSiniflar, EventArgs.Empty)
        Return R
    End Function

    ' Önizlemede basılan sayfa sayısı.
    Private Shared Function OnizlemeSayfalari(ByVal R As frmRaporOgrenci, ByVal Belge As Printing.PrintDocument, ByVal Dugme As Button) As Integer
        Dim Sayfa As Integer = 0
        Dim Say As Printing.PrintPageEventHandler = Sub(s, e) Sayfa += 1
        AddHandler Belge.PrintPage, Say
        Ortam.Gorununce(Function() R.ppdRapor, Sub(p) p.Close())
        Dugme.PerformClick()
        RemoveHandler Belge.PrintPage, Say
        Return Sayfa
    End Function

    Private Shared Function Ogrenciler(ByVal R As frmRaporOgrenci) As String()
        Return R.dgvRapor.Rows.Cast(Of DataGridViewRow).Select(Function(s) CStr(s.Cells("adisoyadi").Value)).ToArray
    End Function

    <Fact>
    Public Sub Pencere_SiniflariVeFormlariListelerSecilenSiniflarinOgrencileriniGosterir()
        Using O As New Ortam
            Hazirla(O)
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "200/5/C")
                               Assert.Equal({"100/10/B", "100/9/A", "200/5/C", "200/6/D"}, R.lstSiniflar.Items.Cast(Of ListViewItem).Select(Function(li) li.Text & "/" & li.SubItems(1).Text & "/" & li.SubItems(2).Text).ToArray)
                               Assert.Equal({"Ayşe Yılmaz", "Mehmet Kaya", "Ali Demir"}, Ogrenciler(R))
                               Assert.Equal("Cumhuriyet Ortaokulu", R.dgvRapor.Rows(2).Cells("okul_adi").Value)
                               Assert.Equal("Deneme Sınavı", R.cmbFormAdi.Text)
                               Assert.True(R.cmbFormAdi.Enabled)
                               R.TersineÇevirToolStripMenuItem.PerformClick()
                               Assert.Equal({"Zeynep Ak", "Ayten Er"}, Ogrenciler(R))
                               R.SeçimiKaldırToolStripMenuItem.PerformClick()
                               Assert.Empty(Ogrenciler(R))
                               R.TümünüSeçToolStripMenuItem.PerformClick()
                               Assert.Equal(5, Ogrenciler(R).Length)
                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SinifListeleri_SinifBasinaBirSayfaOnizlerVePdfYazar()
        Using O As New Ortam
            Hazirla(O)
            Dim Dosya As String = Path.Combine(O.Klasor, "liste.pdf")
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "100/10/B")
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdRapor, R.cmdRapor))
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdRapor.PerformClick()
                           End Sub)
            Assert.Equal(2, Ortam.PdfSayfaSayisi(Dosya))
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Mehmet Kaya", Metin)
            Assert.Contains("Zeynep Ak", Metin)
        End Using
    End Sub

    <Fact>
    Public Sub SinifMevcutlari_SinifVeOkulSayilariniYazar()
        Using O As New Ortam
            Hazirla(O)
            Dim Dosya As String = Path.Combine(O.Klasor, "mevcut.pdf")
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "100/10/B")
                               Assert.Equal(1, OnizlemeSayfalari(R, R.pdMevcut, R.cmdSinifMevcutlari))
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdSinifMevcutlari.PerformClick()
                           End Sub)
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Atatürk Lisesi", Metin)
            Assert.Matches("(?s)9.*A.*2", Metin)
            Assert.Contains("3", Metin)
        End Using
    End Sub

    <Fact>
    Public Sub OptikForm_SeciliOgrencilerIcinSayfaVeKarekodYazar()
        Using O As New Ortam
            Hazirla(O)
            Dim Dosya As String = Path.Combine(O.Klasor, "optik.pdf")
            ' The saved PDF is handed to xdg-open; this one notes what it was given.
            Dim Acilan As String = Path.Combine(O.Klasor, "acilan.txt")
            File.WriteAllText(Path.Combine(O.Klasor, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Acilan & """" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(O.Klasor, "xdg-open") & """").WaitForExit()
            Dim Yol As String = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("PATH", O.Klasor & ":" & Yol)
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A")
                               R.cmbFormAdi.Focus()
                               R.cmbFormAdi.SelectedIndex = -1
                               R.cmbFormAdi.SelectedIndex = 0
                               Assert.True(R.cmdOptik.Enabled)
                               R.dgvRapor.SelectAll()
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdOptik, R.cmdOptik))
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdOptik.PerformClick()
                               Assert.True(R.Visible)
                           End Sub)
            Environment.SetEnvironmentVariable("PATH", Yol)
            For i As Integer = 1 To 50
                If File.Exists(Acilan) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(Dosya, File.ReadAllText(Acilan).Trim)
            Assert.Equal(2, Ortam.PdfSayfaSayisi(Dosya))
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Ayşe Yılmaz", Metin)
            Assert.Contains("Mehmet Kaya", Metin)
            Assert.Contains("DEMO", Metin)
            Assert.Equal({"Ayşe Yılmaz", "Mehmet Kaya"}, {Karekod(Dosya, 1, O.Klasor), Karekod(Dosya, 2, O.Klasor)}.OrderBy(Function(k) k).ToArray)
        End Using
    End Sub

    ' Bir sayfanın karekodu, okunduğu gibi.
    Private Shared Function Karekod(ByVal Pdf As String, ByVal Sayfa As Integer, ByVal Klasor As String) As String
        Dim Resim As String = Path.Combine(Klasor, "sayfa" & Sayfa)
        Process.Start("pdftoppm", String.Format("-r 200 -png -singlefile -f {2} -l {2} ""{0}"" ""{1}""", Pdf, Resim, Sayfa)).WaitForExit()
        Using B As New Bitmap(Resim & ".png")
            Dim Okuyucu As New ZXing.BarcodeReader
            Okuyucu.Options.TryHarder = True
            Return Okuyucu.Decode(B)?.Text
        End Using
    End Function

    <Fact>
    Public Sub SadeceKodlama_KaydirmalarSaklanirVeSayfalarBasilir()
        Using O As New Ortam
            Hazirla(O)
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A")
                               R.cmbFormAdi.Focus()
                               R.cmbFormAdi.SelectedIndex = -1
                               R.cmbFormAdi.SelectedIndex = 0
                               R.chkKodlama.Checked = True
                               R.trbYatay.Focus()
                               R.trbYatay.Value = 4
                               OgrencilerTestleri.Cagir(R, "trbYatay_Scroll", R.trbYatay, EventArgs.Empty)
                               Assert.Equal("2 mm", R.txtYatayDuzeltme.Text)
                               R.dgvRapor.SelectAll()
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdKodlama, R.cmdOptik))
                               R.Close()
                               Global.FormMatik.My.MySettings.Default.Reload()
                               R = Pencere(O, "100/9/A")
                               Assert.Equal(4, R.trbYatay.Value)
                           End Sub)
        End Using
    End Sub

End Class
