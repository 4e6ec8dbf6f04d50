' Prints optical answer forms, one page per selected row of dgvRapor, from the field layout held
' in dgvAlanlar. Each PrintPage call finds the next selected row from SonSatir onward and draws
' timing bars down the left edge. It then walks every layout row and draws it according to
' AlanTuru: bubble grids with shading, frames, titles and row numbers; outlined boxes; a logo
' file; a picture stored in the report row; plain or rotated text; or a QR code. Bubble marks and
' text come from fncKodlamaVar and fncMetinBul, called with the layout row k and report row q.
' SonSatir and MyFormSayisi carry state between pages and are only ever advanced here, so they
' have to be set to the first row and zero before each print job.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports MessagingToolkit.QRCode.Codec
Imports System.Math


''' <summary>
''' frmRaporOgrenci.vb Dosyasina ozel kodlar
''' </summary>
Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one complete form per call and uses e.HasMorePages to ask for the next one. All
    ''' positions are in centimetres on a grid with a 0.4233 cm step between cells, converted to
    ''' page units through MyPixelPerCmX and MyPixelPerCmY.
    ''' </summary>
    Private Sub pdOptik_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles pdOptik.PrintPage
        ' With On Error Resume Next, a statement that raises an error is skipped and drawing goes
        ' on with the next statement, so a bad cell value or missing image never stops the print
        ' job.
        On Error Resume Next
        Dim MyFontName As String
        Dim MyFontSize As Single
        Dim MyFontStyle As FontStyle

        Dim MyFont As Font

        Dim sl As New COwnerRegistration
        Dim SnArray() As String
        ' The stored key is split on "-" and its first four parts are joined, so "AB-CD-EF-GH"
        ' becomes "ABCDEFGH" before it is checked together with the LicNo setting and MySrn.
        SnArray = GetSetting("FormMatik", "Settings", "Kyt", "").ToString.Split("-")
        Dim Kyt As String = SnArray(0) & SnArray(1) & SnArray(2) & SnArray(3)
        ' When IsKeyOK returns False, a grey DEMO pattern is drawn before any form content, so the
        ' form is printed over it.
        If sl.IsKeyOK(Kyt, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = False Then
            ' The text width of DEMO sets both the horizontal and the vertical spacing, and Step 2
            ' leaves every other slot empty. For example, with a width of 80 and a printable width
            ' of 900, (900-100)/80 gives 10, so x takes 1,3,5,7,9 and words are placed at 50, 210,
            ' 370, 530 and 690.
            For x As Integer = 1 To CInt((myPrintableAreaWidth - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width) Step 2
                For y As Integer = 1 To CInt((myPrintableAreaHeight - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width) Step 2
                    e.Graphics.DrawString("DEMO", New Font("Arial", 18, FontStyle.Bold), Brushes.Gray, (x - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50, (y - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50)
                Next
            Next
        End If
        sl = Nothing
        ' These are page units per centimetre and are set again on every page. For example, the
        ' 0.5 cm bar margin becomes about 19.7 units across.
        MyPixelPerCmX = 39.38095238095238 'cm cinsinden
        MyPixelPerCmY = 39.36026936026936 'cm cinsinden
        ' The default is to ask for another page. Each exit below sets it to False when no
        ' selected row is left.
        e.HasMorePages = True
        Dim q As Integer
        ' Every pass through this loop ends in Exit Sub, so each call prints exactly one form. q
        ' is 1-based, so row q-1 of the grid is the one printed.
        For q = SonSatir To dgvRapor.Rows.Count

            ' Unselected rows are skipped. Reaching the last index clears HasMorePages, and the
            ' check after the loop then decides whether that last row still gets printed.
            Do While dgvRapor.Rows(q - 1).Selected = False
                q = q + 1
                If q = dgvRapor.Rows.Count Then
                    e.HasMorePages = False
                    Exit Do
                End If
            Loop
            ' This leaves without drawing when the search ran off the end and the final row is not
            ' selected either.
            If q = dgvRapor.Rows.Count And dgvRapor.Rows(q - 1).Selected = False Then
                e.HasMorePages = False
                Exit Sub
            End If

            Dim MyY, MyX As Double
            Dim r As Rectangle
            Dim MyFirca As Brush
            Dim MyRenk As Color
            Dim MyKalem As Pen
            ' Index 0 of the preview colour list uses the shared brush, colour and pen from
            ' Module1. Any other index prints everything in black.
            If cmbOnizlemeRenk.SelectedIndex = 0 Then
                MyFirca = Module1.MyFirca
                MyRenk = Module1.MyRenk
                MyKalem = Module1.MyKalem
            Else
                MyFirca = Brushes.Black
                MyRenk = Color.Black
                MyKalem = Pens.Black
            End If
            ' The form name is centred horizontally: the x position is half of the printable width
            ' minus the measured text width. It sits 15 units from the top.
            If frmMain.mnuFormAdi.Checked Then e.Graphics.DrawString(cmbFormAdi.Text, New Font("Arial", 12, FontStyle.Bold), MyFirca, (myPrintableAreaWidth - e.Graphics.MeasureString(cmbFormAdi.Text, New Font("Arial", 12, FontStyle.Bold)).Width) / 2, 15)
            ' The count of forms printed so far in this job. It is compared with the number of
            ' selected rows at the end of the page.
            MyFormSayisi += 1
            'Yan bir bosluk birakarak barkodu bas
            r = New Rectangle(0.5 * MyPixelPerCmX, 1.2 * MyPixelPerCmY, 0.35 * MyPixelPerCmX, 0.13 * MyPixelPerCmY)
            ' An empty Then branch means that checking mnuBarkodGizle suppresses the timing bars
            ' entirely.
            If frmMain.mnuBarkodGizle.Checked Then
            Else
                e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                ' Rectangle takes whole numbers, so each centimetre product is rounded to an
                ' integer page unit when the rectangle is built.
                e.Graphics.DrawRectangle(Pens.Black, r)
                e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                e.Graphics.FillRectangle(Brushes.Black, r)
                ' One bar is drawn before this loop, so MyBarkodSayisi bars appear in total (at
                ' least one). Bar n sits at 1.2 + n*0.4233 cm, for example 2.4699 cm for n = 3.
                For barkod = 1 To MyBarkodSayisi - 1
                    r = New Rectangle(0.5 * MyPixelPerCmX, 1.2 * MyPixelPerCmY + barkod * 0.4233 * MyPixelPerCmY, 0.35 * MyPixelPerCmX, 0.13 * MyPixelPerCmY)
                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                    e.Graphics.DrawRectangle(Pens.Black, r)
                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                    e.Graphics.FillRectangle(Brushes.Black, r)
                Next
            End If

            'Kutu ve kutu icindeki karakterleri bas
            For k = 1 To dgvAlanlar.Rows.Count

                ' The Baslik font settings are used only for the white title text on the field's
                ' header bar. Text fields of type 5 build their own font further down.
                MyFontName = dgvAlanlar.Item("BaslikFontName", k - 1).Value.ToString
                MyFontSize = dgvAlanlar.Item("BaslikFontSize", k - 1).Value
                If dgvAlanlar.Item("BaslikFontBold", k - 1).Value = "Evet" Then
                    MyFontStyle = FontStyle.Bold
                Else
                    MyFontStyle = FontStyle.Regular
                End If
                MyFont = New Font(MyFontName, MyFontSize, MyFontStyle)

                'Listedeki her kutu icin
                MyX = 0.9483 * MyPixelPerCmX + (dgvAlanlar.Item("IlkSutun", k - 1).Value - 1) * 0.4233 * MyPixelPerCmX
                ' Grid positions are 1-based. For example, IlkSutun 3 puts MyX at 0.9483 +
                ' 2*0.4233 = 1.7949 cm, and IlkSatir 1 puts MyY at exactly 1.115 cm.
                MyY = 1.115 * MyPixelPerCmY + (dgvAlanlar.Item("IlkSatir", k - 1).Value - 1) * 0.4233 * MyPixelPerCmY
                ' Types 0 and 4 are bubble grids. Type 4 can also carry row numbers (IlkNumara >
                ' 0) and a shifted shading band (GolgeKaydir).
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 Then

                    ' For fields read by column ("Hayir") with more than one column, every even
                    ' column gets a faint vertical band so the columns are easy to follow.
                    If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" And dgvAlanlar.Item("SutunSayisi", k - 1).Value > 1 Then
                        Dim s As Integer
                        For s = 1 To dgvAlanlar.Item("SutunSayisi", k - 1).Value
                            If s Mod 2 = 0 Then
                                ' When a title exists, the band starts 0.5 cm higher and is 0.44
                                ' cm taller, so it also covers the write-in slots above the
                                ' bubbles.
                                r = New Rectangle(MyX - 0.05 * MyPixelPerCmX + (s - 1) * 0.4233 * MyPixelPerCmX, IIf(Len(dgvAlanlar.Item("Baslik", k - 1).Value) > 0, MyY - 0.5 * MyPixelPerCmY, MyY - 0.05 * MyPixelPerCmY), 0.4 * MyPixelPerCmX, IIf(Len(dgvAlanlar.Item("Baslik", k - 1).Value) > 0, (dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) + (0.44 * MyPixelPerCmY), dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY))
                                e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(15, MyRenk)), r)
                            End If
                        Next
                    End If

                    ' For fields read by row ("Evet") with more than one row, every even row gets
                    ' a faint horizontal band instead.
                    If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Evet" And dgvAlanlar.Item("SatirSayisi", k - 1).Value > 1 Then
                        Dim s As Integer
                        For s = 1 To dgvAlanlar.Item("SatirSayisi", k - 1).Value
                            If s Mod 2 = 0 Then
                                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 Then
                                    ' IlkNumara 0 means the field has no row numbers. Otherwise
                                    ' the band starts 0.5 cm further left and is 0.44 cm wider, so
                                    ' it also covers the printed numbers.
                                    If dgvAlanlar.Item("IlkNumara", k - 1).Value = 0 Then 'IlkNumara=0 ise Sutun yontemi
                                        'Sutun yontemi
                                        If dgvAlanlar.Item("GolgeKaydir", k - 1).Value < 0 Then
                                            ' A negative GolgeKaydir moves the band start left by
                                            ' that many cells and widens it by the same amount.
                                            ' For example, with SutunSayisi 5 and GolgeKaydir -2,
                                            ' the band starts 2 cells early and is 7*0.4233-0.02 =
                                            ' 2.9431 cm wide. A positive value only extends it to
                                            ' the right.
                                            r = New Rectangle(MyX - 0.05 * MyPixelPerCmX + (dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * 0.4233 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY + (s - 1) * 0.4233 * MyPixelPerCmY, ((dgvAlanlar.Item("SutunSayisi", k - 1).Value - dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), 0.4 * MyPixelPerCmY)
                                        Else
                                            r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY + (s - 1) * 0.4233 * MyPixelPerCmY, ((dgvAlanlar.Item("SutunSayisi", k - 1).Value + dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), 0.4 * MyPixelPerCmY)
                                        End If
                                    Else
                                        'Numara yontemi
                                        If dgvAlanlar.Item("GolgeKaydir", k - 1).Value < 0 Then
                                            ' Numbered variant of the same shift: the width adds
                                            ' the 0.44 cm number column on top of the shifted cell
                                            ' count.
                                            r = New Rectangle(MyX - 0.5 * MyPixelPerCmX + (dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * 0.4233 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY + (s - 1) * 0.4233 * MyPixelPerCmY, ((dgvAlanlar.Item("SutunSayisi", k - 1).Value - dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * MyPixelPerCmX * 0.4233) + (0.44 * MyPixelPerCmX), 0.4 * MyPixelPerCmY)
                                        Else
                                            'Numara yontemi
                                            r = New Rectangle(MyX - 0.5 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY + (s - 1) * 0.4233 * MyPixelPerCmY, ((dgvAlanlar.Item("SutunSayisi", k - 1).Value + dgvAlanlar.Item("GolgeKaydir", k - 1).Value) * MyPixelPerCmX * 0.4233) + (0.44 * MyPixelPerCmX), 0.4 * MyPixelPerCmY)
                                        End If
                                    End If
                                Else
                                    r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY + (s - 1) * 0.4233 * MyPixelPerCmY, dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233 - (0.02 * MyPixelPerCmX), 0.4 * MyPixelPerCmY)
                                End If
                                ' FromArgb with alpha 15 keeps the RGB of MyRenk but makes the
                                ' band almost transparent, so the bubbles and labels stay readable
                                ' on top of it.
                                e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(15, MyRenk)), r)
                            End If
                        Next
                    End If

                    'Kutu m yukseklige sahipse m isim ve m tane daire basmasi gerekirici
                    Dim i, j As Integer
                    ' Every cell of the field gets a 0.3 cm circle at its top-left corner. The
                    ' rest of each 0.4233 cm step is left as the gap between circles.
                    For i = 1 To dgvAlanlar.Item("SatirSayisi", k - 1).Value
                        'Kutu m eni ve n genisliginde olabilir. Onu kontrol et.
                        For j = 1 To dgvAlanlar.Item("SutunSayisi", k - 1).Value
                            'Her daire arasinda bir bosluk
                            r = New Rectangle(MyX + (j - 1) * 0.4233 * MyPixelPerCmX, MyY + (i - 1) * 0.4233 * MyPixelPerCmY, 0.3 * MyPixelPerCmX, 0.3 * MyPixelPerCmY)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawEllipse(MyKalem, r)
                            ' fncKodlamaVar receives the layout row, the report row and the
                            ' 1-based cell, and decides whether this bubble is printed as already
                            ' marked.
                            If fncKodlamaVar(k, q, i, j) Then
                                'Doldurulmali
                                e.Graphics.FillEllipse(Brushes.Black, r)
                                'Daire ustune deger yazilacaksa burda yaziliyor...
                                If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" Then e.Graphics.DrawString(MyYazilacakDeger, New Font("Arial", 10, FontStyle.Regular), Brushes.Black, MyX + (j - 1) * 0.4233 * MyPixelPerCmX, MyY - (0.48 * MyPixelPerCmY))
                            Else
                                'Bosaltilmali
                                e.Graphics.FillEllipse(Brushes.White, r)
                                ' FromArgb replaces only the alpha, so repeating this for every
                                ' empty bubble leaves MyRenk at alpha 100. Later bands still come
                                ' out at 15, because they set the alpha themselves.
                                MyRenk = Color.FromArgb(100, MyRenk)
                                'Karakter dizisi satira gore okunsun  sutuna gore okunsun
                                If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" Then
                                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                                    ' In column-read fields, the row index picks the label, so
                                    ' every bubble in row i shows character i of Degerler, for
                                    ' example "0" to "9" down the rows. Mid returns "" beyond the
                                    ' string's end.
                                    e.Graphics.DrawString(Mid(dgvAlanlar.Item("Degerler", k - 1).Value, i, 1), New Font("Arial", 7), New SolidBrush(MyRenk), 0.025 * MyPixelPerCmX + MyX + (j - 1) * 0.4233 * MyPixelPerCmX, MyY + (i - 1) * 0.4233 * MyPixelPerCmY + (0.01 * MyPixelPerCmY))
                                Else
                                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                                    ' In row-read fields, the column index picks the label. For
                                    ' example, with Degerler "ABCDE", column 3 shows "C" in every
                                    ' row.
                                    e.Graphics.DrawString(Mid(dgvAlanlar.Item("Degerler", k - 1).Value, j, 1), New Font("Arial", 7), New SolidBrush(MyRenk), 0.025 * MyPixelPerCmX + MyX + (j - 1) * 0.4233 * MyPixelPerCmX, MyY + (i - 1) * 0.4233 * MyPixelPerCmY + (0.01 * MyPixelPerCmY))
                                End If
                            End If
                        Next
                    Next
                End If

                'Dairelerden sonra en ustteki baslik varsa onu yaz
                If Len(dgvAlanlar.Item("Baslik", k - 1).Value) > 0 And (dgvAlanlar.Item("AlanTuru", k - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", k - 1).Value = 4) Then
                    If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" Then
                        ' For column-read fields, the frame reaches 0.5 cm above the bubbles to
                        ' enclose the write-in slots where MyYazilacakDeger appears.
                        r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - (0.5 * MyPixelPerCmY), (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), (dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) + (0.45 * MyPixelPerCmY))
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        e.Graphics.DrawRectangle(MyKalem, r)

                        Dim s As Integer
                        ' The loop starts at 2, so a field with n columns gets n-1 vertical
                        ' separators between its write-in slots.
                        For s = 2 To dgvAlanlar.Item("SutunSayisi", k - 1).Value
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawLine(MyKalem, New Point(MyX - 0.065 * MyPixelPerCmX + 0.4233 * (s - 1) * MyPixelPerCmX, MyY - (0.48 * MyPixelPerCmY)), New Point(MyX - 0.065 * MyPixelPerCmX + 0.4233 * (s - 1) * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY))
                        Next
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        ' A horizontal line under the write-in slots separates them from the first
                        ' bubble row.
                        e.Graphics.DrawLine(MyKalem, New Point(MyX - 0.05 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY), New Point(MyX + (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.07 * MyPixelPerCmX), MyY - 0.05 * MyPixelPerCmY))
                    Else
                        ' A numbered type 4 frame starts 0.5 cm further left and is 0.44 cm wider,
                        ' so the row numbers fall inside it.
                        If dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", k - 1).Value > 0 Then
                            r = New Rectangle(MyX - 0.5 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY, (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) + (0.44 * MyPixelPerCmX), (dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.02 * MyPixelPerCmY))
                        Else
                            r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY, (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), (dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.01 * MyPixelPerCmY))
                        End If
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        e.Graphics.DrawRectangle(MyKalem, r)
                    End If
                End If

                If (dgvAlanlar.Item("AlanTuru", k - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", k - 1).Value = 4) Then

                    ' The title bar is drawn in three positions. For column-read fields it sits a
                    ' full 1 cm above the bubbles, on top of the write-in slots. For numbered
                    ' fields it is widened left over the numbers. Otherwise it sits 0.55 cm above
                    ' the bubbles.
                    If Len(dgvAlanlar.Item("Baslik", k - 1).Value) > 0 And dgvAlanlar.Item("Baslik", k - 1).Value <> " " Then
                        If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" Then
                            r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - (1 * MyPixelPerCmY), (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), 0.5 * MyPixelPerCmY)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawRectangle(MyKalem, r)
                            e.Graphics.FillRectangle(MyFirca, r)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            ' The text is centred as left edge + (bar width - measured text width)
                            ' / 2 and drawn in white on the bar filled with MyFirca.
                            e.Graphics.DrawString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont, Brushes.White, New Point(MyX - 0.05 * MyPixelPerCmX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont).Width) / 2, MyY - (0.95 * MyPixelPerCmY)))
                        ElseIf dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", k - 1).Value > 0 Then
                            ' Same bar as the plain case, but shifted left by 0.5 cm and widened
                            ' by 0.44 cm to match the numbered frame.
                            r = New Rectangle(MyX - 0.5 * MyPixelPerCmX, MyY - (0.55 * MyPixelPerCmY), (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) + (0.44 * MyPixelPerCmX), 0.5 * MyPixelPerCmY)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawRectangle(MyKalem, r)
                            e.Graphics.FillRectangle(MyFirca, r)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont, Brushes.White, New Point(MyX - 0.5 * MyPixelPerCmX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) + (0.44 * MyPixelPerCmX) - e.Graphics.MeasureString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont).Width) / 2, MyY - (0.5 * MyPixelPerCmY)))
                        Else
                            r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - (0.55 * MyPixelPerCmY), (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), 0.5 * MyPixelPerCmY)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawRectangle(MyKalem, r)
                            e.Graphics.FillRectangle(MyFirca, r)
                            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                            e.Graphics.DrawString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont, Brushes.White, New Point(MyX - 0.05 * MyPixelPerCmX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont).Width) / 2, MyY - (0.5 * MyPixelPerCmY)))
                        End If
                    End If
                End If

                'Numara varsa onu da yaz surada...
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", k - 1).Value > 0 Then

                    Dim i As Integer
                    ' Numbers run from IlkNumara through IlkNumara+SatirSayisi-1. For example, 21
                    ' and 5 rows print 21 to 25, with 25 on the fifth row at MyY + 4*0.4233 cm.
                    ' Each number ends 0.01 cm left of the first bubble column.
                    For i = dgvAlanlar.Item("IlkNumara", k - 1).Value To dgvAlanlar.Item("IlkNumara", k - 1).Value + Val(dgvAlanlar.Item("SatirSayisi", k - 1).Value) - 1
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        e.Graphics.DrawString(i, New Font("Arial", 9), MyFirca, New Point(MyX - e.Graphics.MeasureString(i, New Font("Arial", 9)).Width - (0.01 * MyPixelPerCmX), MyY + 0.4233 * (i - dgvAlanlar.Item("IlkNumara", k - 1).Value) * MyPixelPerCmY))
                    Next

                End If

                ' Type 3 is a plain outlined area of the given size, with an optional title bar in
                ' the same position as a bubble field's.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 3 Then
                    'Tum kutunun kenarliklarini ciz
                    r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - 0.05 * MyPixelPerCmY, (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), (dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.01 * MyPixelPerCmY))
                    e.Graphics.DrawRectangle(MyKalem, r)
                    If Len(dgvAlanlar.Item("Baslik", k - 1).Value) > 0 Then
                        r = New Rectangle(MyX - 0.05 * MyPixelPerCmX, MyY - (0.55 * MyPixelPerCmY), (dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX), 0.5 * MyPixelPerCmY)
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        e.Graphics.DrawRectangle(MyKalem, r)
                        e.Graphics.FillRectangle(MyFirca, r)
                        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                        e.Graphics.DrawString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont, Brushes.White, New Point(MyX - 0.05 * MyPixelPerCmX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * MyPixelPerCmX * 0.4233) - (0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(dgvAlanlar.Item("Baslik", k - 1).Value, MyFont).Width) / 2, MyY - (0.5 * MyPixelPerCmY)))
                    End If
                    Dim m, n As Integer
                    For m = dgvAlanlar.Item("IlkSatir", k - 1).Value To (dgvAlanlar.Item("IlkSatir", k - 1).Value + dgvAlanlar.Item("SatirSayisi", k - 1).Value) - 1
                        For n = dgvAlanlar.Item("IlkSutun", k - 1).Value To (dgvAlanlar.Item("IlkSutun", k - 1).Value + dgvAlanlar.Item("SutunSayisi", k - 1).Value) - 1
                            If m <> dgvAlanlar.Item("IlkSatir", k - 1).Value And m <> (dgvAlanlar.Item("IlkSatir", k - 1).Value + dgvAlanlar.Item("SatirSayisi", k - 1).Value) - 1 And _
                                n <> dgvAlanlar.Item("IlkSutun", k - 1).Value And n <> (dgvAlanlar.Item("IlkSutun", k - 1).Value + dgvAlanlar.Item("SutunSayisi", k - 1).Value) - 1 Then

                            End If
                        Next
                    Next
                End If

                ' Type 1 draws an image file named in the Logo column. Nothing is drawn when the
                ' path is empty or the file does not exist.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 1 And Not dgvAlanlar.Item("Logo", k - 1).Value = Nothing Then
                    'Resmin boyutlarina gore sorunsuz sigacagimiz bir buyultme katsayisi bul
                    If File.Exists(dgvAlanlar.Item("Logo", k - 1).Value) Then
                        Dim myImage As Image
                        Dim buyutmeKatsayisi As Single
                        myImage = System.Drawing.Image.FromFile(dgvAlanlar.Item("Logo", k - 1).Value)
                        ' The image is scaled by the smaller of the width and height ratios so
                        ' that it fits in the box minus 0.1233 cm. For example, a 4x2 box (about
                        ' 61.8 by 28.5 units) and a 200x100 image give min(0.309, 0.285) = 0.285,
                        ' drawn as about 57x28.5 units and centred with about 2.5 units spare on
                        ' the left.
                        buyutmeKatsayisi = Math.Min(((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX)) / myImage.Width, ((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY)) / myImage.Height)
                        'kutunun orta noktasi bulunup cizimin oraya gelmesi saglanmali. 2 ye bolerek
                        e.Graphics.DrawImage(myImage, New Rectangle(MyX + (((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX) - (buyutmeKatsayisi * myImage.Width)) / 2), MyY + (((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY) - (buyutmeKatsayisi * myImage.Height)) / 2), buyutmeKatsayisi * myImage.Width, buyutmeKatsayisi * myImage.Height), 0, 0, myImage.Width, myImage.Height, GraphicsUnit.Pixel)
                        ' Disposing the image straight after drawing releases the file it was
                        ' loaded from.
                        myImage.Dispose()
                    End If
                End If

                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 2 Then
                    ' Type 2 takes its picture bytes from the resim column of the report row being
                    ' printed, so each form can show a different picture. A DBNull value leaves
                    ' the box empty.
                    If Not dgvRapor.Item("resim", q - 1).Value Is System.DBNull.Value Then
                        Dim imgByte() As Byte = dgvRapor.Item("resim", q - 1).Value
                        Dim imgMemoryStream As New MemoryStream(imgByte)
                        Dim myImage As Image = System.Drawing.Image.FromStream(imgMemoryStream)

                        Dim buyutmeKatsayisi As Single
                        buyutmeKatsayisi = Math.Min(((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX)) / myImage.Width, ((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY)) / myImage.Height)
                        'kutunun orta noktasi bulunup cizimin oraya gelmesi saglanmali. 2 ye bolerek
                        e.Graphics.DrawImage(myImage, New Rectangle(MyX + (((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX) - (buyutmeKatsayisi * myImage.Width)) / 2), MyY + (((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY) - (buyutmeKatsayisi * myImage.Height)) / 2), buyutmeKatsayisi * myImage.Width, buyutmeKatsayisi * myImage.Height), 0, 0, myImage.Width, myImage.Height, GraphicsUnit.Pixel)
                        ' The image is disposed before its stream, because an image loaded with
                        ' FromStream reads from that stream for as long as the image exists.
                        myImage.Dispose()
                        imgMemoryStream.Dispose()
                    End If
                End If

                ' Type 5 prints text with its own font settings (FontName, FontSize, FontBold),
                ' which are separate from the title font.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 5 Then

                    Dim Sf As New StringFormat
                    MyFontName = dgvAlanlar.Item("FontName", k - 1).Value.ToString
                    MyFontSize = dgvAlanlar.Item("FontSize", k - 1).Value
                    If dgvAlanlar.Item("FontBold", k - 1).Value = "Evet" Then
                        MyFontStyle = FontStyle.Bold
                    Else
                        MyFontStyle = FontStyle.Regular
                    End If
                    Dim nMyFont As Font = New Font(MyFontName, MyFontSize, MyFontStyle)
                    ' A Baslik of "Dikey" selects vertical text. Any other value prints the text
                    ' horizontally, with its top-left corner at the field's grid position.
                    If dgvAlanlar.Item("Baslik", k - 1).Value = "Dikey" Then
                        Sf.Alignment = StringAlignment.Near
                        Sf.LineAlignment = StringAlignment.Near
                        ' After the -90° rotation, the point (-MyY, MyX) lands on (MyX, MyY), so
                        ' the text starts at the field's corner. The rotation must be undone
                        ' afterwards, or every later field on the page would be drawn rotated.
                        e.Graphics.RotateTransform(-90, Drawing2D.MatrixOrder.Append)
                        ' A non-empty MetinAlan makes the text data-driven through fncMetinBul and
                        ' prints it in black. Otherwise the fixed Degerler text is printed with
                        ' the form's brush.
                        If dgvAlanlar.Item("MetinAlan", k - 1).Value <> "" Then
                            e.Graphics.DrawString(fncMetinBul(k, q), nMyFont, Brushes.Black, -MyY, MyX, Sf)
                        Else
                            e.Graphics.DrawString(dgvAlanlar.Item("Degerler", k - 1).Value, nMyFont, MyFirca, -MyY, MyX, Sf)
                        End If
                        e.Graphics.RotateTransform(90, Drawing2D.MatrixOrder.Append)
                    Else
                        If dgvAlanlar.Item("MetinAlan", k - 1).Value <> "" Then
                            e.Graphics.DrawString(fncMetinBul(k, q), nMyFont, Brushes.Black, MyX, MyY)
                        Else
                            e.Graphics.DrawString(dgvAlanlar.Item("Degerler", k - 1).Value, nMyFont, MyFirca, MyX, MyY)
                        End If
                    End If
                End If

                ' Type 6 encodes the row's text as a QR code in byte mode with UTF-8 and the
                ' highest error correction level. Scale 4 only sets the size of the source image,
                ' which is then fitted to the box.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 6 Then
                    Dim qrEncoder As New QRCodeEncoder
                    qrEncoder.QRCodeBackgroundColor = Color.White
                    qrEncoder.QRCodeForegroundColor = Color.Black
                    qrEncoder.CharacterSet = "UTF-8"
                    qrEncoder.QRCodeScale = 4
                    qrEncoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
                    qrEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.H
                    ' The QR content comes from fncMetinBul with the same layout row and report
                    ' row as the text fields.
                    Dim imgQRCode As Image = qrEncoder.Encode(fncMetinBul(k, q))
                    Dim buyutmeKatsayisi As Single
                    ' Uses the same fit-and-centre rule as the logo, so the QR image keeps its
                    ' square shape inside a box of any cell size.
                    buyutmeKatsayisi = Math.Min(((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX)) / imgQRCode.Width, ((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY)) / imgQRCode.Height)
                    'kutunun orta noktasi bulunup cizimin oraya gelmesi saglanmali. 2 ye bolerek

                    e.Graphics.DrawImage(imgQRCode, New Rectangle(MyX + (((dgvAlanlar.Item("SutunSayisi", k - 1).Value * 0.4233 * MyPixelPerCmX) - (0.1233 * MyPixelPerCmX) - (buyutmeKatsayisi * imgQRCode.Width)) / 2), MyY + (((dgvAlanlar.Item("SatirSayisi", k - 1).Value * 0.4233 * MyPixelPerCmY) - (0.1233 * MyPixelPerCmY) - (buyutmeKatsayisi * imgQRCode.Height)) / 2), buyutmeKatsayisi * imgQRCode.Width, buyutmeKatsayisi * imgQRCode.Height), 0, 0, imgQRCode.Width, imgQRCode.Height, GraphicsUnit.Pixel)
                    imgQRCode.Dispose()

                End If

            Next

            ' Printing stops once as many forms have been drawn as there are selected rows, even
            ' if later rows remain unchecked.
            If MyFormSayisi = dgvRapor.SelectedRows.Count Then
                e.HasMorePages = False
                Exit Sub
            End If

            ' If rows remain, SonSatir moves to the row after the one just printed, and the next
            ' PrintPage call resumes its search there.
            If q >= dgvRapor.Rows.Count Then
                e.HasMorePages = False
                Exit Sub
            ElseIf q < dgvRapor.Rows.Count Then
                SonSatir = q + 1
                Exit Sub
            End If
        Next
        ' Reached only when SonSatir already exceeds the row count, so the loop body never ran. In
        ' that case no more pages are requested and the cursor is reset.
        e.HasMorePages = False
        Me.Cursor = Cursors.Default
        Exit Sub
    End Sub


End Class
