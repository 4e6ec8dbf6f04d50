Imports System.IO
Imports NPOI.XSSF.UserModel

' Liste Al (frmExcel): bir çalışma kitabından öğrenciler ve boş şablon.
Public Class ExcelTestleri

    ''' <summary>
    ''' Builds an .xlsx at Yol with the nine-column header in row 0 and one row per Satirlar entry,
    ''' then returns the same path. The loop is inclusive of Satirlar.Length because row 0 is the
    ''' header: with two entries, i runs 0, 1, 2 and rows 1 and 2 take Satirlar(0) and Satirlar(1).
    ''' </summary>
    Private Shared Function Kitap(ByVal Yol As String, ByVal Satirlar As Object()()) As String
        Dim K As New XSSFWorkbook
        Dim Sayfa = K.CreateSheet("Sayfa1")
        Dim Baslik As Object() = {"Öğrenci No", "Sınıf", "Şube", "Adı", "Soyadı", "Kimlik No", "Tel. No", "Okul Kodu", "Okul Adı"}
        For i As Integer = 0 To Satirlar.Length
            Dim Satir = Sayfa.CreateRow(i)
            Dim Degerler As Object() = If(i = 0, Baslik, Satirlar(i - 1))
            For j As Integer = 0 To Degerler.Length - 1
                ' Strings become text cells; every other value goes through CDbl, so 21 or
                ' 12345678901 is stored as a numeric cell.
                If TypeOf Degerler(j) Is String Then Satir.CreateCell(j).SetCellValue(CStr(Degerler(j))) Else Satir.CreateCell(j).SetCellValue(CDbl(Degerler(j)))
            Next
        Next
        ' FileMode.Create overwrites any earlier workbook at the same path.
        Using Akis As New FileStream(Yol, FileMode.Create)
            K.Write(Akis)
        End Using
        Return Yol
    End Function

    ''' <summary>
    ''' Opens the import form through the main window's menu item and hands back the default
    ''' frmExcel instance from My.Forms for the test to drive.
    ''' </summary>
    Private Shared Function Excel(ByVal F As frmMain) As frmExcel
        F.ExceldenAl.PerformClick()
        Return Global.FormMatik.My.MyProject.Forms.frmExcel
    End Function

    Private Shared Function Ogrenciler(ByVal O As Ortam, ByVal Okul As String) As String()
        ' Each row is flattened to "no adisoyadi sinif sube kimlik_no" joined by spaces, so an
        ' empty identity number leaves a trailing space, as in "1 Ayşe Yılmaz 9 A ". Ordering by
        ' number, then name, keeps duplicate numbers in a fixed order.
        Return O.Sorgula("Select no, adisoyadi, sinif, sube, kimlik_no from Ogrenciler where okul_kodu='" & Okul & "' order by no, adisoyadi").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray
    End Function

    <Fact>
    Public Sub Tamam_BosVeBulunamayanDosyayiReddeder()
        Using O As New Ortam
            O.OrnekVeri()
            Ortam.Arayuzde(Sub()
                               Dim E As frmExcel = Excel(O.AnaPencere())
                               E.txtDosya.Text = ""
                               ' One "OK" answer is queued before each click; the two clicks must
                               ' produce the two messages checked after the UI block, in that
                               ' order.
                               Ortam.Yanitla("OK")
                               E.cmdTamam.PerformClick()
                               E.txtDosya.Text = Path.Combine(O.Klasor, "yok.xlsx")
                               Ortam.Yanitla("OK")
                               E.cmdTamam.PerformClick()
                               ' After both rejections the form is still open.
                               Assert.True(E.Visible)
                           End Sub)
            Assert.Equal({"Lütfen excel dosyasını seçiniz.", "Belirtilen dosya bulunamıyor."}, Ortam.Mesajlar.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub Tamam_SeciliOkulaAktarirAyniNumarayiDegistirir()
        Using O As New Ortam
            O.OrnekVeri()
            ' No school option is ticked in this test, so the rows are expected under the selected
            ' school 100 even though the file says 300.
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            Dim Dosya As String = Kitap(Path.Combine(O.Klasor, "liste.xlsx"), {
                New Object() {21, 11, "A", "Can", "Yücel", 12345678901, 5551234, 300, "Yeni Lise"},
                New Object() {1, 9, "A", "Ayşe", "Yılmaz", "", "", 300, "Yeni Lise"}})
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Dim E As frmExcel = Excel(F)
                               E.txtDosya.Text = Dosya
                               E.cmdTamam.PerformClick()
                               Assert.False(E.Visible)
                               Assert.True(F.Enabled)
                               Assert.Contains("11//A", F.TsOgrenci_Sinif.Items.Cast(Of String))
                               Assert.Equal(4, F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                           End Sub)
            ' Number 1 already exists, so it is expected to end as Ayşe Yılmaz rather than as a
            ' second row; only number 21 is new, taking the count from 3 to 4.
            Assert.Equal({"1 Ayşe Yılmaz 9 A ", "2 Mehmet Kaya 9 A ", "3 Zeynep Ak 10 B ", "21 Can Yücel 11 A 12345678901"}, Ogrenciler(O, "100"))
            Assert.Equal(Dosya, GetSetting("FormMatik", "Sonislem", "ExcelSonDosya", ""))
        End Using
    End Sub

    <Fact>
    Public Sub Tamam_OkulDosyadanAdTekHucredeAyniNumarayaIzinVerir()
        Using O As New Ortam
            O.OrnekVeri()
            ' A number-5 student under school 300 exists before the import.
            O.Calistir("Insert into Ogrenciler (okul_kodu, no, adisoyadi, sinif, sube) values ('300', 5, 'Eski Öğrenci', '11', 'A')")
            ' Both file rows use number 5 and the name "Can Yücel"; only the first has the surname
            ' "Fazla".
            Dim Dosya As String = Kitap(Path.Combine(O.Klasor, "liste.xlsx"), {
                New Object() {5, 11, "A", "Can Yücel", "Fazla", "", "", 300, "Yeni Lise"},
                New Object() {5, 11, "A", "Can Yücel", "", "", "", 300, "Yeni Lise"}})
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               Dim E As frmExcel = Excel(F)
                               E.txtDosya.Text = Dosya
                               ' With these three options, the expected result takes the school
                               ' from the file and keeps "Can Yücel" without the surname. It also
                               ' leaves the existing number 5 alongside one new row.
                               E.chkOkul.Checked = True
                               E.chkAdiSoyadi.Checked = True
                               E.chkNumaraKontrol.Checked = True
                               E.cmdTamam.PerformClick()
                               Assert.Contains("300//Yeni Lise", F.cmbOkul.Items.Cast(Of String))
                           End Sub)
            Assert.Equal({"5 Can Yücel 11 A ", "5 Eski Öğrenci 11 A "}, Ogrenciler(O, "300"))
            Assert.Equal("Yeni Lise", O.Sorgula("Select okul_adi from Okullar where okul_kodu='300'").Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub BosSablon_DokuzBaslikliKitapYapar()
        Using O As New Ortam
            O.OrnekVeri()
            Dim Cikti As New StringWriter
            Dim Eski As TextWriter = Console.Out
            Ortam.Arayuzde(Sub()
                               Dim E As frmExcel = Excel(O.AnaPencere())
                               ' The template path is read from console output; Finally restores
                               ' the console even when the click throws.
                               Console.SetOut(Cikti)
                               Try
                                   E.cmdSablon.PerformClick()
                               Finally
                                   Console.SetOut(Eski)
                               End Try
                           End Sub)
            ' Trim strips the line break that follows the written path.
            Dim Yol As String = Cikti.ToString.Trim
            Using Akis As New FileStream(Yol, FileMode.Open, FileAccess.Read)
                Dim Satir = New XSSFWorkbook(Akis).GetSheetAt(0).GetRow(0)
                ' Unlike Kitap's header, the fourth column here reads "Adı (Adı Soyadı)".
                Assert.Equal({"Öğrenci No", "Sınıf", "Şube", "Adı (Adı Soyadı)", "Soyadı", "Kimlik No", "Tel. No", "Okul Kodu", "Okul Adı"}, Enumerable.Range(0, 9).Select(Function(i) Satir.GetCell(i).StringCellValue).ToArray)
            End Using
        End Using
    End Sub

End Class
