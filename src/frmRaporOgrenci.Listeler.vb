' Produces the student class lists and the class-size report, either as PDF files built with
' PdfSharp or as a print preview drawn through System.Drawing.Printing. cmdRapor_Click runs
' sbSorgula to load the students of the checked classes into dgvRapor, then either calls
' sbListePdf or hands pdRapor to the preview dialog, whose PrintPage handler draws one page per
' call. All page builders share the same paging state: SonSatir holds the 1-based number of the
' next row to draw, and SonSinif or SonOkul holds the group key of the current page. A page
' restarts at SonSatir when the key changes or the page fills, so the source rows must arrive
' grouped. sbMevcutPdf walks MyMevcutTable the same way, grouped by school code alone.
Imports System.Drawing.Printing
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Key of the group on the current page, built as okul_kodu_sinif_sube from the page's first
    ''' row; sbListePdf and pdRapor_PrintPage compare every row against it to detect a class change.
    ''' </summary>
    Dim SonSinif As String
    ''' <summary>
    ''' School code of the current page in sbMevcutPdf, compared with each row's okul_kodu to start
    ''' a new page per school.
    ''' </summary>
    Dim SonOkul As String
    Dim MySonRaporTuru As String
    ''' <summary>
    ''' Read by sbMevcutPdf, which expects the columns okul_kodu, okul_adi, Toplam, sinif, sube and
    ''' Mevcut; rows of one school must be adjacent, or that school is split over several pages.
    ''' </summary>
    Dim MyMevcutTable As DataTable

    ''' <summary>
    ''' Draws the grid rows into a PDF, giving each school, class and section group its own page or
    ''' pages, then asks for a file name, saves the document and passes the path to sbDosyaAc. With
    ''' On Error Resume Next, a failing statement such as a missing cell is skipped and drawing goes
    ''' on.
    ''' </summary>
    Private Sub sbListePdf()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        ' Grid rows are 0-based, so row number SonSatir is read as Rows(SonSatir - 1) throughout.
        SonSatir = 1

        Dim doc As PdfDocument = New PdfDocument
        doc.Info.Title = "FormMatik Sınıf Listeleri"

1:
        ' Every GoTo 1 lands here, so each jump adds a fresh A4 page with its own XGraphics and
        ' redraws the header for row SonSatir; doc lives across the jumps, so the pages accumulate
        ' in it.
        Dim page As PdfPage = doc.AddPage()
        page.Size = PageSize.A4
        page.Orientation = PageOrientation.Portrait

        ' X and Y are Integer, so each Double position is rounded when assigned; 0.5 * Cm lands
        ' on 14.
        Dim X As Integer
        Dim Y As Integer

        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

        ' 28.3465 points per centimetre (72 / 2.54), so 0.5 * Cm is about 14.17 points.
        Dim Cm As Double = 28.3465

        ' Centres the title: x = (page width − text width) / 2, on an A4 width of about 595
        ' points.
        gfx.DrawString("ÖĞRENCİ LİSTESİ", New XFont("Arial", 14, FontStyle.Bold), XBrushes.Black, ((page.Width.Point - (gfx.MeasureString("ÖĞRENCİ LİSTESİ", New XFont("Arial", 14, FontStyle.Bold))).Width)) / 2, 1 * Cm)

        ' The header starts below the title: 1 cm plus the title height plus a 0.3 cm gap.
        Y = 1 * Cm + gfx.MeasureString("ÖĞRENCİ LİSTESİ", New XFont("Arial", 14, FontStyle.Bold)).Height + 0.3 * Cm
        gfx.DrawString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(0.5 * Cm, Y))
        X = 0.5 * Cm + gfx.MeasureString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold)).Width
        ' Header values come from the first row of the group on this page, Rows(SonSatir - 1).
        gfx.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("okul_kodu").Value.ToString, New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        Y = Y + gfx.MeasureString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold)).Height
        ' Because the key is taken from the same row the loop starts at, the first row of every
        ' page always matches and is drawn.
        SonSinif = dgvRapor.Rows(SonSatir - 1).Cells("okul_kodu").Value.ToString & "_" & dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & "_" & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString
        gfx.DrawString("Okul Adı:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(0.5 * Cm, Y))
        X = 0.5 * Cm + gfx.MeasureString("Okul Adı:", New XFont("Arial", 12, FontStyle.Bold)).Width
        gfx.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("okul_adi").Value.ToString, New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        ' Right-aligns class and section, so the text ends 0.5 cm from the right edge; the
        ' "Sınıf:" label is then placed directly to its left by subtracting its width.
        X = page.Width.Point - 0.5 * Cm - gfx.MeasureString(dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString, New XFont("Arial", 12)).Width
        gfx.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString, New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        X = X - gfx.MeasureString("Sınıf:", New XFont("Arial", 12, FontStyle.Bold)).Width
        gfx.DrawString("Sınıf:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(X, Y))
        Y = Y + gfx.MeasureString("Okul Adı:", New XFont("Arial", 12)).Height
        gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
        Y = Y + 0.5 * Cm
        ' TextBox1's text is printed as the column heading between two rules; the gap below it is
        ' measured on "ABC", so it is one line of 10 pt bold whatever the text holds.
        gfx.DrawString(TextBox1.Text, New XFont("Arial", 10, FontStyle.Bold), XBrushes.Black, 0.5 * Cm, Y)
        Y = Y + gfx.MeasureString("ABC", New XFont("Arial", 10, FontStyle.Bold)).Height
        gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
        Y = Y + 0.4 * Cm

        ' i is 1-based and runs from the page's first row to the last grid row; the row read is i
        ' - 1.
        For i As Integer = SonSatir To dgvRapor.Rows.Count
            On Error Resume Next
            ' When the group changes, i becomes the next start and control jumps back to add a
            ' page, so each class begins on a new page with its own header and no row is skipped.
            If SonSinif <> dgvRapor.Rows(i - 1).Cells("okul_kodu").Value.ToString & "_" & dgvRapor.Rows(i - 1).Cells("sinif").Value.ToString & "_" & dgvRapor.Rows(i - 1).Cells("sube").Value.ToString Then SonSatir = i : GoTo 1

            ' Right-aligns the number on 2 cm: x = 2 cm − text width, so a number about 14 points
            ' wide starts near 42.7 points.
            gfx.DrawString(dgvRapor.Rows(i - 1).Cells("no").Value.ToString, New XFont("Arial", 9), XBrushes.Black, 2 * Cm - gfx.MeasureString(dgvRapor.Rows(i - 1).Cells("no").Value.ToString, New XFont("Arial", 9)).Width, Y)
            ' Names longer than 25 characters are cut to their first 25, keeping them clear of the
            ' kimlik_no column at 10 cm.
            If Len(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString) > 25 Then
                gfx.DrawString(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString.Substring(0, 25), New XFont("Arial", 9), XBrushes.Black, 2.4 * Cm, Y)
            Else
                gfx.DrawString(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString, New XFont("Arial", 9), XBrushes.Black, 2.4 * Cm, Y)
            End If
            gfx.DrawString(dgvRapor.Rows(i - 1).Cells("kimlik_no").Value.ToString, New XFont("Arial", 9), XBrushes.Black, 10 * Cm, Y)
            gfx.DrawString(dgvRapor.Rows(i - 1).Cells("tel_no").Value.ToString, New XFont("Arial", 9), XBrushes.Black, 15 * Cm, Y)
            ' Each row advances Y by about 0.6 cm, or 17 points: 0.1 cm down to the rule and 0.5
            ' cm below it.
            Y = Y + 0.1 * Cm
            gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
            Y = Y + 0.5 * Cm

            ' Recorded before the page-break test, so a jump to label 1 resumes with the following
            ' row.
            SonSatir = i + 1

            ' A4 is about 842 points high, so a new page starts once Y passes roughly 842 - 42.5 =
            ' 799.5 points; it begins at the next row, and none follows the last row.
            If Y > page.Height.Point - 1.5 * Cm And i < dgvRapor.Rows.Count Then
                GoTo 1
            End If
            If i = dgvRapor.Rows.Count Then
                Exit For
            End If
        Next

        ' Drawing is finished here; cancelling the dialog returns without saving, and the built
        ' document is dropped.
        Cursor = Cursors.Default
        ' Save the document...
        Dim df As New SaveFileDialog
        df.Filter = "PDF Dosyaları|*.pdf"
        df.Title = "PDF Kaydet"
        If df.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        If df.FileName Is Nothing Then Exit Sub
        ' Clears any error left over from the Resume Next drawing, so the test below reacts only
        ' to Save.
        Err.Clear()
        doc.Save(df.FileName)
        If Err.Number <> 0 Then
            MsgBox("PDF kaydedilemedi." & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "Hata")
            Exit Sub
        End If
        sbDosyaAc(df.FileName)
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the class-size PDF from MyMevcutTable using the same paging as sbListePdf, but with
    ''' one group per school: the header shows the school code, the school name and the Toplam
    ''' total, and each row shows sinif, sube and Mevcut. It ends with the same save-and-open steps.
    ''' </summary>
    Private Sub sbMevcutPdf()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        SonSatir = 1

        Dim doc As PdfDocument = New PdfDocument
        doc.Info.Title = "FormMatik Sınıf Mevcutları"

1:
        Dim page As PdfPage = doc.AddPage()
        page.Size = PageSize.A4
        page.Orientation = PageOrientation.Portrait

        Dim X As Integer
        Dim Y As Integer

        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

        Dim Cm As Double = 28.3465

        gfx.DrawString("SINIF MEVCUTLARI", New XFont("Arial", 14, FontStyle.Bold), XBrushes.Black, ((page.Width.Point - (gfx.MeasureString("SINIF MEVCUTLARI", New XFont("Arial", 14, FontStyle.Bold))).Width)) / 2, 1 * Cm)

        Y = 1 * Cm + gfx.MeasureString("SINIF MEVCUTLARI", New XFont("Arial", 14, FontStyle.Bold)).Height + 0.3 * Cm
        gfx.DrawString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(0.5 * Cm, Y))
        X = 0.5 * Cm + gfx.MeasureString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold)).Width
        gfx.DrawString(MyMevcutTable.Rows(SonSatir - 1).Item("okul_kodu"), New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        ' Taken from the page's first row, so that row always passes the school test in the loop.
        SonOkul = MyMevcutTable.Rows(SonSatir - 1).Item("okul_kodu")
        Y = Y + gfx.MeasureString("Okul Kodu:", New XFont("Arial", 12, FontStyle.Bold)).Height
        gfx.DrawString("Okul Adı:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(0.5 * Cm, Y))
        X = 0.5 * Cm + gfx.MeasureString("Okul Adı:", New XFont("Arial", 12, FontStyle.Bold)).Width
        gfx.DrawString(MyMevcutTable.Rows(SonSatir - 1).Item("okul_adi"), New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        ' Right-aligns Toplam to 0.5 cm from the right edge, with the "Toplam:" label placed to
        ' its left.
        X = page.Width.Point - 0.5 * Cm - gfx.MeasureString(MyMevcutTable.Rows(SonSatir - 1).Item("Toplam").ToString, New XFont("Arial", 12)).Width
        gfx.DrawString(MyMevcutTable.Rows(SonSatir - 1).Item("Toplam").ToString, New XFont("Arial", 12), XBrushes.Black, New XPoint(X, Y))
        X = X - gfx.MeasureString("Toplam:", New XFont("Arial", 12, FontStyle.Bold)).Width
        gfx.DrawString("Toplam:", New XFont("Arial", 12, FontStyle.Bold), XBrushes.Black, New XPoint(X, Y))
        Y = Y + gfx.MeasureString("Okul Adı:", New XFont("Arial", 12)).Height
        gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
        Y = Y + 0.5 * Cm
        gfx.DrawString(TextBox2.Text, New XFont("Arial", 10, FontStyle.Bold), XBrushes.Black, 0.5 * Cm, Y)
        Y = Y + gfx.MeasureString("ABC", New XFont("Arial", 10, FontStyle.Bold)).Height
        gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
        Y = Y + 0.4 * Cm

        For i As Integer = SonSatir To MyMevcutTable.Rows.Count
            On Error Resume Next
            ' A new school code records the row as the next start and jumps back to begin a new
            ' page for that school.
            If SonOkul <> MyMevcutTable.Rows(i - 1).Item("okul_kodu") Then SonSatir = i : GoTo 1
            ' The three values sit in fixed columns at 0.5 cm, 8 cm and 17 cm from the left edge.
            gfx.DrawString(MyMevcutTable.Rows(i - 1).Item("sinif"), New XFont("Arial", 9), XBrushes.Black, 0.5 * Cm, Y)
            gfx.DrawString(MyMevcutTable.Rows(i - 1).Item("sube"), New XFont("Arial", 9), XBrushes.Black, 8 * Cm, Y)
            gfx.DrawString(MyMevcutTable.Rows(i - 1).Item("Mevcut"), New XFont("Arial", 9), XBrushes.Black, 17 * Cm, Y)
            Y = Y + 0.1 * Cm
            gfx.DrawLine(XPens.Black, New XPoint(0.5 * Cm, Y), New XPoint((page.Width.Point - 0.5 * Cm), Y))
            Y = Y + 0.5 * Cm

            ' Same paging as the list: row pitch about 0.6 cm, a new page below 1.5 cm from the
            ' bottom, and none after the last row.
            SonSatir = i + 1

            If Y > page.Height.Point - 1.5 * Cm And i < MyMevcutTable.Rows.Count Then
                GoTo 1
            End If
            If i = MyMevcutTable.Rows.Count Then
                Exit For
            End If
        Next

        Cursor = Cursors.Default
        ' Save the document...
        Dim df As New SaveFileDialog
        df.Filter = "PDF Dosyaları|*.pdf"
        df.Title = "PDF Kaydet"
        If df.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        If df.FileName Is Nothing Then Exit Sub
        Err.Clear()
        doc.Save(df.FileName)
        If Err.Number <> 0 Then
            MsgBox("PDF kaydedilemedi." & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "Hata")
            Exit Sub
        End If
        sbDosyaAc(df.FileName)
        Cursor = Cursors.Default

    End Sub

    Private Sub sbSorgula()
        ' İşaretli sınıfların öğrencileri, okul adlarıyla birlikte.
        Dim MyListValues As String = ""
        Dim MyListParams As New List(Of String)
        For Each li As ListViewItem In lstSiniflar.CheckedItems
            MyListValues = MyListValues & IIf(MyListValues.Length > 0, ",", "") & "@p" & MyListParams.Count
            MyListParams.Add(li.Text & "//" & li.SubItems(1).Text & "//" & li.SubItems(2).Text)
        Next
        ' With nothing checked, IN('') keeps the SQL valid, and no row can match because every
        ' joined key holds the "//" separators.
        If MyListValues.Length = 0 Then MyListValues = "''"
        ' The ordering by school, class, section and number keeps each group's rows together,
        ' which the page builders rely on to give each class its own pages.
        Sorgu = "Select Ogrenciler.*, Okullar.okul_adi from Ogrenciler left join Okullar on Ogrenciler.okul_kodu=Okullar.okul_kodu " & _
                "where (Ogrenciler.okul_kodu + '//' + Ogrenciler.sinif + '//' + Ogrenciler.sube) in(" & MyListValues & ") " & _
                "order by Ogrenciler.okul_kodu, Ogrenciler.sinif, Ogrenciler.sube, Ogrenciler.no"
        Dim Data As New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        ' Adds one parameter per placeholder, with the same index, so names and values stay
        ' paired.
        For p As Integer = 0 To MyListParams.Count - 1
            Data.SelectCommand.Parameters.AddWithValue("@p" & p, MyListParams(p))
        Next
        Dim Tablo As New DataTable
        Data.Fill(Tablo)
        dgvRapor.DataSource = Tablo
        sbResimSutunu(dgvRapor, Tablo, "resim")
    End Sub

    ''' <summary>
    ''' Runs the query and then makes either the PDF or the print preview; any error in the handler
    ''' jumps to HataVar, which shows the printer warning.
    ''' </summary>
    Private Sub cmdRapor_Click(sender As System.Object, e As System.EventArgs) Handles cmdRapor.Click
        On Error GoTo HataVar
        Cursor = Cursors.WaitCursor

        sbSorgula()

        ' An empty result warns and stops before any page is built.
        If dgvRapor.Rows.Count = 0 Then
            Cursor = DefaultCursor
            MsgBox("Seçtiğiniz kriterlere uyan hiç bir kayıt bulunamadı.", MsgBoxStyle.OkOnly, "Uyarı")
            Exit Sub
        End If

        ' Resets the row counter so that the first PrintPage call starts at the first grid row.
        SonSatir = 1

        If chkPdf.Checked Then
            sbListePdf()
            Exit Sub
        End If

        ' PaperSize is given in hundredths of an inch: 827 × 1169 is 8.27 × 11.69 in, which is A4,
        ' and margins of 5 are 0.05 in.
        pdRapor.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
        pdRapor.DefaultPageSettings.Margins = New Margins(5, 5, 5, 5)
        pdRapor.DefaultPageSettings.Landscape = False
        ' These bounds feed pdRapor_PrintPage, which uses them for the DEMO grid, for centring the
        ' title and for the page-break threshold.
        myPrintableAreaHeight = pdRapor.DefaultPageSettings.Bounds.Height
        myPrintableAreaWidth = pdRapor.DefaultPageSettings.Bounds.Width
        'Yazıcı Önizlemesi denetimine yenilenmiş belgeyi ata 
        ppdRapor.Document = Nothing
        ppdRapor.Refresh()
        cmbOnizlemeRenk.Visible = False
        ppdRapor.Document = pdRapor
        ppdRapor.SetDesktopLocation(0, 0)
        ppdRapor.WindowState = FormWindowState.Maximized
        MySonRaporTuru = "Rapor"
        ppdRapor.ShowDialog(Me)
        Cursor = Cursors.Default
        Exit Sub
HataVar:
        Cursor = Cursors.Default
        MsgBox("Yazdırma işlemi sırasında hata oluştu. Varsayılan yazıcınızın bağlı ve açık olduğundan emin olun. Eğer sisteminizde yazıcı yoksa, varsayılan yazıcı olarak XPS Dokuman görüntüleyiciyi seçebilirsiniz.", MsgBoxStyle.OkOnly, "Uyarı")

    End Sub

    ''' <summary>
    ''' Draws one printed page per call, starting at row SonSatir. It draws the header from that
    ''' row, then adds rows until the group changes or the page fills, leaving HasMorePages True so
    ''' that the next call continues; it sets HasMorePages False after the final row.
    ''' </summary>
    Private Sub pdRapor_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdRapor.PrintPage
        On Error Resume Next
        Dim Reg As COwnerRegistration : Reg = New COwnerRegistration
        ' Reads a stored setting and splits it on hyphens; exactly four parts are joined into
        ' MyKey, and any other count gives an empty key.
        Dim MyArr() As String = Split(GetSetting("FormMatik", "Settings", "Kyt", "").ToString, "-")
        Dim MyKey As String

        If MyArr.Length <> 4 Then
            MyKey = ""
        Else
            MyKey = MyArr(0) & MyArr(1) & MyArr(2) & MyArr(3)
        End If

        ' When IsKeyOK returns False, gray "DEMO" stamps are drawn before the content. Column and
        ' row counts are the area minus 100, divided by the word's width, stepping by 2, with each
        ' stamp at (n − 1) × width + 50. For a width of 827 and a word about 70 wide, x takes 1,
        ' 3, 5, 7 and 9, so there are five columns. Rows are spaced by the word width too.
        If Not Reg.IsKeyOK(MyKey, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) Then
            For x As Integer = 1 To (myPrintableAreaWidth - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width Step 2
                For y As Integer = 1 To (myPrintableAreaHeight - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width Step 2
                    e.Graphics.DrawString("DEMO", New Font("Arial", 18, FontStyle.Bold), Brushes.Gray, (x - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50, (y - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50)
                Next
            Next
        End If
        Reg = Nothing

        ' TextBox1's font is used for the header labels, while the values use 12 pt Arial.
        Dim mFont As Font = TextBox1.Font

        ' Coordinates are in the printer graphics' default units and centred against
        ' myPrintableAreaWidth, for example (827 − title width) / 2.
        e.Graphics.DrawString("ÖĞRENCİ LİSTESİ", New Font("Arial", 14, FontStyle.Bold), Brushes.Black, (myPrintableAreaWidth - e.Graphics.MeasureString("ÖĞRENCİ LİSTESİ", New Font("Arial", 14, FontStyle.Bold)).Width) / 2, 30)

        Dim Y1, X1 As Integer
        Y1 = 30 + e.Graphics.MeasureString("ÖĞRENCİ LİSTESİ", New Font("Arial", 14, FontStyle.Bold)).Height + 20
        e.Graphics.DrawString("Okul Kodu:", mFont, Brushes.Black, New Point(50, Y1))
        X1 = 50 + e.Graphics.MeasureString("Okul Kodu:", mFont).ToSize.Width
        e.Graphics.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("okul_kodu").Value.ToString, New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))
        Y1 = Y1 + e.Graphics.MeasureString("Okul Kodu:", mFont).ToSize.Height
        ' The print preview groups pages by okul_kodu, sinif and sube, as the PDF does, so two
        ' schools with the same class and section get a page each.
        SonSinif = dgvRapor.Rows(SonSatir - 1).Cells("okul_kodu").Value.ToString & "_" & dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & "_" & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString
        e.Graphics.DrawString("Okul Adı:", mFont, Brushes.Black, New Point(50, Y1))
        X1 = 50 + e.Graphics.MeasureString("Okul Adı:", mFont).ToSize.Width
        e.Graphics.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("okul_adi").Value.ToString, New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))
        ' Right-aligns class and section 50 units inside the paper width, with the "Sınıf:" label
        ' placed to its left.
        X1 = pdRapor.DefaultPageSettings.PaperSize.Width - 50 - e.Graphics.MeasureString(dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString, New Font("Arial", 12)).ToSize.Width
        e.Graphics.DrawString(dgvRapor.Rows(SonSatir - 1).Cells("sinif").Value.ToString & dgvRapor.Rows(SonSatir - 1).Cells("sube").Value.ToString, New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))
        X1 = X1 - e.Graphics.MeasureString("Sınıf:", mFont).ToSize.Width
        e.Graphics.DrawString("Sınıf:", mFont, Brushes.Black, New Point(X1, Y1))
        Y1 = Y1 + e.Graphics.MeasureString("Okul Adı:", New Font("Arial", 12)).ToSize.Height
        e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))
        Y1 = Y1 + 5
        e.Graphics.DrawString(TextBox1.Text, New Font("Arial", 10, FontStyle.Bold), Brushes.Black, 50, Y1)
        ' The height is measured on the heading text itself, so a multi-line TextBox1 pushes the
        ' rows down.
        Y1 = Y1 + e.Graphics.MeasureString(TextBox1.Text, New Font("Arial", 10, FontStyle.Bold)).Height
        e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))
        Y1 = Y1 + 5

        ' Set before the rows so that every early Exit Sub below asks the print job for another
        ' page.
        e.HasMorePages = True

        For i As Integer = SonSatir To dgvRapor.Rows.Count
            On Error Resume Next
            ' A change of school, class or section ends this page, so each class starts on a new page.
            ' SonSatir then holds the new group's first row.
            If SonSinif <> dgvRapor.Rows(i - 1).Cells("okul_kodu").Value.ToString & "_" & dgvRapor.Rows(i - 1).Cells("sinif").Value.ToString & "_" & dgvRapor.Rows(i - 1).Cells("sube").Value.ToString Then
                Y1 = Y1 + 30
                SonSatir = i
                Exit Sub
            End If
            ' Right-aligns the number on x = 140, just left of the name column at 150.
            e.Graphics.DrawString(dgvRapor.Rows(i - 1).Cells("no").Value.ToString, New Font("Arial", 9), Brushes.Black, 140 - e.Graphics.MeasureString(dgvRapor.Rows(i - 1).Cells("no").Value.ToString, New Font("Arial", 9)).Width, Y1)
            If Len(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString) > 25 Then
                e.Graphics.DrawString(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString.Substring(0, 25), New Font("Arial", 9), Brushes.Black, 150, Y1)
            Else
                e.Graphics.DrawString(dgvRapor.Rows(i - 1).Cells("adisoyadi").Value.ToString, New Font("Arial", 9), Brushes.Black, 150, Y1)
            End If
            e.Graphics.DrawString(dgvRapor.Rows(i - 1).Cells("kimlik_no").Value.ToString, New Font("Arial", 9), Brushes.Black, 380, Y1)
            e.Graphics.DrawString(dgvRapor.Rows(i - 1).Cells("tel_no").Value.ToString, New Font("Arial", 9), Brushes.Black, 490, Y1)
            ' The row advances by the measured height of a 9 pt line plus 3 units below the rule.
            Y1 = Y1 + e.Graphics.MeasureString("Salon Adı:", New Font("Arial", 9)).ToSize.Height
            e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))
            Y1 = Y1 + 3
            SonSatir = i + 1
            ' The page ends once Y1 is within 70 units of the printable height, unless this was the
            ' last row, and the next call continues from the following row, SonSatir.
            If Y1 > myPrintableAreaHeight - 70 And i < dgvRapor.Rows.Count Then
                Y1 = Y1 + 30
                Exit Sub
            End If
            If i = dgvRapor.Rows.Count Then
                Y1 = Y1 + 30
            End If
        Next

        ' Reached only when the loop runs to its end without leaving early, which ends the print
        ' job.
        e.HasMorePages = False
        Cursor = Cursors.Default

    End Sub

End Class
