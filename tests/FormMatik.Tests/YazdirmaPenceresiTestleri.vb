Imports System.IO

' Yazdırma penceresi (frmRaporOgrenci): sınıflar, sınıf listeleri, mevcutlar, optik formlar.
Public Class YazdirmaPenceresiTestleri

    ' Üç sınıf seçilir; form: ad (metin), numara (kabarcık) ve QR alanı.
    Private Shared Sub Hazirla(ByVal O As Ortam)
        ' Before the three fields are inserted, the four Alanlar columns that the insert below
        ' fills are added.
        O.OrnekVeri()
        O.Calistir("Alter table Alanlar add golge_kaydir numeric(18) null default 0")
        O.Calistir("Alter table Alanlar add baslik_font_name varchar(20) null")
        O.Calistir("Alter table Alanlar add baslik_font_size numeric(3) null")
        O.Calistir("Alter table Alanlar add baslik_font_bold varchar(5) null")
        ' The fields below all use form_id 1, so this form must be the first row Formlar gets.
        O.Calistir("Insert into Formlar (form_adi, boyut, yatay) values ('Deneme Sınavı', 'A4', 'Hayir')")
        ' Each row fills @p0 to @p10 in the insert's column order, from alan_no to metin_alan. Row
        ' 2, for example, is field 2, type 0, "Numara", starting at row 5, column 5, 10 rows by 3
        ' columns, with values "0123456789" and title "Numara".
        Dim Alanlar(,) As Object = {{1, 5, "Adı Soyadı", 2, 5, 1, 10, "", "Hayir", "", "Adı Soyadı"},
                                    {2, 0, "Numara", 5, 5, 10, 3, "0123456789", "Hayir", "Numara", ""},
                                    {3, 6, "Karekod", 23, 5, 5, 5, "", "Hayir", "", "Adı Soyadı"}}
        For i As Integer = 0 To 2
            ' The eleven values are passed positionally and become @p0 to @p10; the remaining
            ' columns get fixed values: Arial 10, not bold, zero offset.
            O.Calistir("Insert into Alanlar (form_id, alan_no, alan_turu, alan_adi, ilk_satir, ilk_sutun, satir_sayisi, sutun_sayisi, degerler, satirdan_oku, baslik, metin_alan, font_name, font_size, font_bold, ilk_numara, logo, golge_kaydir, baslik_font_name, baslik_font_size, baslik_font_bold) " &
                       "values (1, @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, 'Arial', 10, 'Hayir', 0, '', 0, 'Arial', 10, 'Hayir')",
                       Alanlar(i, 0), Alanlar(i, 1), Alanlar(i, 2), Alanlar(i, 3), Alanlar(i, 4), Alanlar(i, 5), Alanlar(i, 6), Alanlar(i, 7), Alanlar(i, 8), Alanlar(i, 9), Alanlar(i, 10))
        Next
    End Sub

    ' Yazdır düğmesiyle açılan pencere; verilen sınıflar işaretli.
    Private Shared Function Pencere(ByVal O As Ortam, ByVal ParamArray Siniflar() As String) As frmRaporOgrenci
        ' ToolStripButton10 opens the print window, which is then read from the My.Forms default
        ' instance.
        Dim F As frmMain = O.AnaPencere()
        F.ToolStripButton10.PerformClick()
        Dim R As frmRaporOgrenci = Global.FormMatik.My.MyProject.Forms.frmRaporOgrenci
        For Each li As ListViewItem In R.lstSiniflar.Items
            ' A class is named "school/grade/section" from the item and its two subitems, and it
            ' is ticked exactly when that name was passed.
            li.Checked = Siniflar.Contains(li.Text & "/" & li.SubItems(1).Text & "/" & li.SubItems(2).Text)
        Next
        ' Ticking items here does not reload the students; calling the handler by name fills
        ' dgvRapor from the ticked classes.
        OgrencilerTestleri.Cagir(R, "lstSiniflar_SelectedIndexChanged", R.lstSiniflar, EventArgs.Empty)
        Return R
    End Function

    ' Önizlemede basılan sayfa sayısı.
    Private Shared Function OnizlemeSayfalari(ByVal R As frmRaporOgrenci, ByVal Belge As Printing.PrintDocument, ByVal Dugme As Button) As Integer
        ' Counts PrintPage events while the preview opened by Dugme renders Belge; Gorununce
        ' closes the preview as soon as it shows, so the click returns.
        Dim Sayfa As Integer = 0
        Dim Say As Printing.PrintPageEventHandler = Sub(s, e) Sayfa += 1
        AddHandler Belge.PrintPage, Say
        Ortam.Gorununce(Function() R.ppdRapor, Sub(p) p.Close())
        Dugme.PerformClick()
        ' The counter is removed, so a later call on the same document starts from zero.
        RemoveHandler Belge.PrintPage, Say
        Return Sayfa
    End Function

    Private Shared Function Ogrenciler(ByVal R As frmRaporOgrenci) As String()
        ' Names are returned in the grid's row order, so whole lists can be compared.
        Return R.dgvRapor.Rows.Cast(Of DataGridViewRow).Select(Function(s) CStr(s.Cells("adisoyadi").Value)).ToArray
    End Function

    <Fact>
    Public Sub Pencere_SiniflariVeFormlariListelerSecilenSiniflarinOgrencileriniGosterir()
        Using O As New Ortam
            Hazirla(O)
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "200/5/C")
                               ' All four classes are listed, ordered as text, so "100/10/B" comes
                               ' before "100/9/A".
                               Assert.Equal({"100/10/B", "100/9/A", "200/5/C", "200/6/D"}, R.lstSiniflar.Items.Cast(Of ListViewItem).Select(Function(li) li.Text & "/" & li.SubItems(1).Text & "/" & li.SubItems(2).Text).ToArray)
                               ' The ticked 100/9/A gives two students and 200/5/C gives one,
                               ' whose school name sits in row 2.
                               Assert.Equal({"Ayşe Yılmaz", "Mehmet Kaya", "Ali Demir"}, Ogrenciler(R))
                               Assert.Equal("Cumhuriyet Ortaokulu", R.dgvRapor.Rows(2).Cells("okul_adi").Value)
                               Assert.Equal("Deneme Sınavı", R.cmbFormAdi.Text)
                               Assert.True(R.cmbFormAdi.Enabled)
                               ' Inverting the ticks leaves 100/10/B and 200/6/D, with one student
                               ' each.
                               R.TersineÇevirToolStripMenuItem.PerformClick()
                               Assert.Equal({"Zeynep Ak", "Ayten Er"}, Ogrenciler(R))
                               R.SeçimiKaldırToolStripMenuItem.PerformClick()
                               Assert.Empty(Ogrenciler(R))
                               ' Ticking every class gives all five students: two from 100/9/A and
                               ' one each from 10/B, 5/C and 6/D.
                               R.TümünüSeçToolStripMenuItem.PerformClick()
                               Assert.Equal(5, Ogrenciler(R).Length)
                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SinifListeleri_SinifBasinaBirSayfaOnizlerVePdfYazar()
        Using O As New Ortam
            Hazirla(O)
            ' 10/B is longer than a page.
            O.Calistir("Insert into Ogrenciler (okul_kodu, no, adisoyadi, sinif, sube) values ('200', 13, 'Can Ay', '9', 'A')")
            ' Sixty more students, numbered 101 to 160, go into 100/10/B.
            For No As Integer = 101 To 160
                O.Calistir("Insert into Ogrenciler (okul_kodu, no, adisoyadi, sinif, sube) values ('100', @p0, @p1, '10', 'B')", No, "Öğrenci " & No)
            Next
            Dim Dosya As String = Path.Combine(O.Klasor, "liste.pdf")
            Directory.CreateDirectory(Ortam.PdfKlasoru)
            Dim Baslangic As DateTime = DateTime.Now.AddSeconds(-1)
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "100/10/B")
                               ' Three pages: 10/B over two and 9/A on one.
                               Assert.Equal(3, OnizlemeSayfalari(R, R.pdRapor, R.cmdRapor))
                               ' Printed through the preview's Yazdır too.
                               Ortam.Gorununce(Function() R.ppdRapor, Sub(p)
                                                                          Ortam.Yanitla("OK")
                                                                          fncOnizlemeAraclari(R.ppdRapor).Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Yazdır").PerformClick()
                                                                          p.Close()
                                                                      End Sub)
                               R.cmdRapor.PerformClick()
                               ' With chkPdf ticked, the same button writes the list to the file
                               ' given as the save dialog's answer.
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdRapor.PerformClick()
                               ' 9/A of two schools: a page each.
                               R.chkPdf.Checked = False
                               R.Close()
                               ' 9/A of schools 100 and 200 are separate classes, so they take a
                               ' page each.
                               R = Pencere(O, "100/9/A", "200/9/A")
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdRapor, R.cmdRapor))
                           End Sub)
            ' Each student stands once: 10/B on two pages, then 9/A, and no page after it.
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            ' The saved PDF has the same three pages as the preview.
            Assert.Equal(3, Ortam.PdfSayfaSayisi(Dosya))
            For Each Ad As String In {"Zeynep Ak", "Mehmet Kaya"}.Concat(Enumerable.Range(101, 60).Select(Function(n) "Öğrenci " & n))
                ' \b stops a name from counting as the start of a longer word, so each student
                ' must appear exactly once in the PDF.
                Assert.Equal(1, Text.RegularExpressions.Regex.Matches(Metin, Ad & "\b").Count)
            Next
            ' ChrW(12), a form feed, separates pages in the extracted text. Index 1 is page two,
            ' holding the last of 10/B, and index 2 is page three, holding 9/A.
            Assert.Contains("Öğrenci 160", Metin.Split(ChrW(12))(1))
            Assert.Contains("Mehmet Kaya", Metin.Split(ChrW(12))(2))
            Dim Basilan As String = Ortam.PdfMetni(Ortam.BasilanPdf(Baslangic))
            For No As Integer = 101 To 160
                ' The pattern starts at "renci " and leaves out the word's first letters; each
                ' number from 101 to 160 must be printed once.
                Assert.Equal(1, Text.RegularExpressions.Regex.Matches(Basilan, "renci " & No & "\b").Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SinifMevcutlari_SinifVeOkulSayilariniYazar()
        Using O As New Ortam
            Hazirla(O)
            Dim Dosya As String = Path.Combine(O.Klasor, "mevcut.pdf")
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A", "100/10/B")
                               ' The counts for two classes fit on one page.
                               Assert.Equal(1, OnizlemeSayfalari(R, R.pdMevcut, R.cmdSinifMevcutlari))
                               ' Every ticked class is counted, whatever the students' grid shows (9/A's).
                               For Each li As ListViewItem In R.lstSiniflar.Items
                                   ' Only grade 9 is ticked and the grid is reloaded; then every
                                   ' class is ticked without reloading. The grid therefore holds
                                   ' 9/A's students while all four classes are ticked.
                                   li.Checked = li.SubItems(1).Text = "9"
                               Next
                               OgrencilerTestleri.Cagir(R, "lstSiniflar_SelectedIndexChanged", R.lstSiniflar, EventArgs.Empty)
                               For Each li As ListViewItem In R.lstSiniflar.Items
                                   li.Checked = True
                               Next
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdSinifMevcutlari.PerformClick()
                           End Sub)
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            ' (?s) lets . cross line breaks. School 100's total of 3 is 10/B's 1 plus 9/A's 2, and
            ' school 200's total of 2 is 5/C's 1 plus 6/D's 1.
            Assert.Matches("(?s)Atatürk Lisesi.*Toplam: 3.*10\s+B\s+1\s+9\s+A\s+2", Metin)
            Assert.Matches("(?s)Cumhuriyet Ortaokulu.*Toplam: 2.*5\s+C\s+1\s+6\s+D\s+1", Metin)
        End Using
    End Sub

    <Fact>
    Public Sub OptikForm_SeciliOgrencilerIcinSayfaVeKarekodYazar()
        Using O As New Ortam
            Hazirla(O)
            ' The Özel form gets 210 by 297, the numbers of A4 in millimetres.
            O.Calistir("Alter table Formlar add Genislik int null")
            O.Calistir("Alter table Formlar add Yukseklik int null")
            O.Calistir("Insert into Formlar (form_adi, boyut, yatay, Genislik, Yukseklik) values ('Özel Boy', 'Özel', 'Hayir', 210, 297)")
            Dim Dosya As String = Path.Combine(O.Klasor, "optik.pdf")
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A")
                               ' The selection is cleared and set back to 0, so a change of index
                               ' is raised even if 0 was already chosen.
                               R.cmbFormAdi.Focus()
                               R.cmbFormAdi.SelectedIndex = -1
                               R.cmbFormAdi.SelectedIndex = 0
                               Assert.True(R.cmdOptik.Enabled)
                               ' Both 9/A students are selected, giving a page each.
                               R.dgvRapor.SelectAll()
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdOptik, R.cmdOptik))
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdOptik.PerformClick()
                               ' After the PDF is saved, the window is still shown.
                               Assert.True(R.Visible)
                               ' An Özel form as high as A4 has A4's 65 timing marks, one per row of its grid.
                               R.chkPdf.Checked = False
                               ' Index 1 is the Özel form inserted above.
                               R.cmbFormAdi.SelectedIndex = 1
                               OnizlemeSayfalari(R, R.pdOptik, R.cmdOptik)
                               Assert.Equal(65, MyBarkodSayisi)
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Path.Combine(O.Klasor, "ozel.pdf") & "|Save")
                               ' The count is reset so the next assert covers only the PDF run.
                               MyBarkodSayisi = 0
                               R.cmdOptik.PerformClick()
                               Assert.Equal(65, MyBarkodSayisi)
                           End Sub)
            ' Saved, the PDF is handed on to be opened, and the window stays.
            For i As Integer = 1 To 50
                If File.Exists(O.Acilan) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains(Dosya, File.ReadAllLines(O.Acilan))
            Assert.Equal(2, Ortam.PdfSayfaSayisi(Dosya))
            Dim Metin As String = Ortam.PdfMetni(Dosya)
            Assert.Contains("Ayşe Yılmaz", Metin)
            Assert.Contains("Mehmet Kaya", Metin)
            Assert.Contains("DEMO", Metin)
            ' The two pages' codes are sorted before comparing, so page order does not matter;
            ' each page's code must hold its student's name.
            Assert.Equal({"Ayşe Yılmaz", "Mehmet Kaya"}, {Karekod(Dosya, 1, O.Klasor), Karekod(Dosya, 2, O.Klasor)}.OrderBy(Function(k) k).ToArray)
        End Using
    End Sub

    ' Bir sayfanın karekodu, okunduğu gibi.
    Private Shared Function Karekod(ByVal Pdf As String, ByVal Sayfa As Integer, ByVal Klasor As String) As String
        ' The page is rendered at 200 dots an inch; Decode gives Nothing when it finds no code,
        ' and ?. passes that on.
        Using B As New Bitmap(Ortam.SayfaResmi(Pdf, Sayfa, Klasor, 200))
            Dim Okuyucu As New ZXing.BarcodeReader
            Okuyucu.Options.TryHarder = True
            Return Okuyucu.Decode(B)?.Text
        End Using
    End Function

    ' The filled bubbles of a page drawn at 100 dots an inch: dark round blobs about 3 mm across,
    ' their centres in points.
    Private Shared Function Kabarciklar(ByVal Sayfa As Image) As List(Of PointF)
        ' Groups connected dark pixels by a flood fill with an explicit stack, then keeps the
        ' groups shaped like filled bubbles.
        Dim Murekkep() As Boolean = Ortam.Koyular(Sayfa)
        Dim W As Integer = Sayfa.Width
        ' Marks pixels already put in a group, so each dark pixel is counted once.
        Dim Goruldu(Murekkep.Length - 1) As Boolean
        Dim Sonuc As New List(Of PointF)
        For i As Integer = 0 To Murekkep.Length - 1
            If Goruldu(i) OrElse Not Murekkep(i) Then Continue For
            Dim Yigin As New Stack(Of Integer)({i})
            Goruldu(i) = True
            ' The box starts inverted (X1 = W, X2 = 0) so the first pixel sets it; SX and SY sum
            ' the coordinates for the centre.
            Dim Sayi As Integer = 0, X1 As Integer = W, X2 As Integer = 0, Y1 As Integer = Murekkep.Length, Y2 As Integer = 0, SX As Double = 0, SY As Double = 0
            While Yigin.Count > 0
                Dim j As Integer = Yigin.Pop()
                Dim X As Integer = j Mod W, Y As Integer = j \ W
                Sayi += 1 : SX += X : SY += Y
                X1 = Math.Min(X1, X) : X2 = Math.Max(X2, X) : Y1 = Math.Min(Y1, Y) : Y2 = Math.Max(Y2, Y)
                ' Left and right neighbours are -1 at the row's ends, so a group never wraps onto
                ' the next row. Up and down may fall off the image, and the bounds check drops
                ' those just as it drops -1.
                For Each k As Integer In {If(X > 0, j - 1, -1), If(X < W - 1, j + 1, -1), j - W, j + W}
                    If k >= 0 AndAlso k < Murekkep.Length AndAlso Not Goruldu(k) AndAlso Murekkep(k) Then Goruldu(k) = True : Yigin.Push(k)
                Next
            End While
            Dim G As Integer = X2 - X1 + 1, H As Integer = Y2 - Y1 + 1
            ' A group is kept when it is 9 to 15 pixels wide and high (about 2.3 to 3.8 mm at 100
            ' dots an inch) and fills 60% to 90% of its box. A filled disc fills about 78.5%,
            ' while a solid square fills about 100%. The centre is the mean pixel, times 0.72 for
            ' points.
            If G >= 9 AndAlso G <= 15 AndAlso H >= 9 AndAlso H <= 15 AndAlso Sayi > 0.6 * G * H AndAlso Sayi < 0.9 * G * H Then Sonuc.Add(New PointF(SX / Sayi * 0.72, SY / Sayi * 0.72))
        Next
        ' Sorted by the centre's Y rounded to whole points, then by X, so bubbles on one line come
        ' left to right.
        Return Sonuc.OrderBy(Function(k) Math.Round(k.Y)).ThenBy(Function(k) k.X).ToList
    End Function

    <Fact>
    Public Sub SadeceKodlama_KaydirmalarSaklanirPdfBasilanKodlamaylaAyniYerde()
        Using O As New Ortam
            Hazirla(O)
            ' Removes the field of type 6, the Karekod field that Hazirla added.
            O.Calistir("Delete from Alanlar where alan_turu = 6")
            Dim Dosya As String = Path.Combine(O.Klasor, "kodlama.pdf")
            Ortam.Arayuzde(Sub()
                               Dim R As frmRaporOgrenci = Pencere(O, "100/9/A")
                               R.cmbFormAdi.Focus()
                               R.cmbFormAdi.SelectedIndex = -1
                               R.cmbFormAdi.SelectedIndex = 0
                               R.chkKodlama.Checked = True
                               R.trbYatay.Focus()
                               R.trbYatay.Value = 6
                               ' The Scroll handler is called by name, since setting a TrackBar's
                               ' Value does not raise Scroll.
                               OgrencilerTestleri.Cagir(R, "trbYatay_Scroll", R.trbYatay, EventArgs.Empty)
                               ' A slider value of 6 shows as "3 mm".
                               Assert.Equal("3 mm", R.txtYatayDuzeltme.Text)
                               R.trbDusey.Focus()
                               R.trbDusey.Value = -4
                               OgrencilerTestleri.Cagir(R, "trbDusey_Scroll", R.trbDusey, EventArgs.Empty)
                               R.txtAralik.Value = 5
                               R.dgvRapor.SelectAll()
                               ' With chkKodlama ticked, cmdOptik prints pdKodlama; two selected
                               ' students give two pages.
                               Assert.Equal(2, OnizlemeSayfalari(R, R.pdKodlama, R.cmdOptik))
                               ' One student: the PDF puts each bubble where the printed coding does.
                               R.dgvRapor.ClearSelection()
                               R.dgvRapor.Rows(1).Selected = True
                               Dim Basilan As List(Of PointF) = Nothing
                               Ortam.Gorununce(Function() R.ppdRapor, Sub(p)
                                                                          ' Basilan holds the bubbles of the previewed page
                                                                          ' for the single selected student.
                                                                          Basilan = Kabarciklar(Ortam.OnizlemeSayfasi(R.pdKodlama))
                                                                          p.Close()
                                                                      End Sub)
                               R.cmdOptik.PerformClick()
                               R.chkPdf.Checked = True
                               Ortam.Yanitla(Dosya & "|Save")
                               R.cmdOptik.PerformClick()
                               Dim Yazilan As List(Of PointF)
                               Using Pdf As New Bitmap(Ortam.SayfaResmi(Dosya, 1, O.Klasor, 100))
                                   Yazilan = Kabarciklar(Pdf)
                               End Using
                               Assert.NotEmpty(Basilan)
                               ' Both lists come sorted the same way, so bubbles pair by index,
                               ' and each pair must agree within 1 point in X and Y.
                               Assert.Equal(Basilan.Count, Yazilan.Count)
                               For i As Integer = 0 To Basilan.Count - 1
                                   Assert.True(Math.Abs(Basilan(i).X - Yazilan(i).X) <= 1 And Math.Abs(Basilan(i).Y - Yazilan(i).Y) <= 1, Basilan(i).ToString & " " & Yazilan(i).ToString)
                               Next
                               R.Close()
                               ' Reloading the settings from their store makes the reopened window
                               ' read what was saved, not what is still in memory.
                               Global.FormMatik.My.MySettings.Default.Reload()
                               R = Pencere(O, "100/9/A")
                               ' The slider values set earlier survive the reopening.
                               Assert.Equal(6, R.trbYatay.Value)
                               Assert.Equal(-4, R.trbDusey.Value)
                           End Sub)
        End Using
    End Sub

End Class
