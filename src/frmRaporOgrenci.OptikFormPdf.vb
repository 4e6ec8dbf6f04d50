' Builds a PDF optical form with one page for each row selected in dgvRapor, then saves it to a
' path the user picks. Page size and the count of timing marks come from the Formlar record for
' cmbFormAdi's selected value. Each page gets a left column of black timing marks, an optional
' centred title and an optional gray DEMO pattern. Each row of dgvAlanlar is then drawn as a
' bubble grid, frame, logo, photo, text or QR code, placed at the point that sbKareBulPdf leaves
' in SonKareX and SonKareY. Nothing is written to disk until the save dialog returns OK.
Imports System.Data.SqlClient
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports MessagingToolkit.QRCode.Codec

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works through fields shared with other members (Sorgu, sdaGenel, dsGenel, Baglanti,
    ''' MyBarkodSayisi, SonKareX, SonKareY, MyYazilacakDeger), so values left in them by earlier
    ''' calls are overwritten here.
    ''' </summary>
    Private Sub sbOptikPdf()

        ' The cursor is put back only after all pages are drawn, so an exception thrown while
        ' drawing leaves the wait cursor showing.
        Me.Cursor = Cursors.WaitCursor

        ' Create a new PDF document
        Dim document As PdfDocument = New PdfDocument()
        document.Info.Title = "FormMatik Optik Form"

        ' PDF points per millimetre: 72 points per inch / 25.4 mm per inch. Every "* Mm" below
        ' converts millimetres to points.
        Dim Mm As Double = 2.83465

        ' Each selected row becomes one page; satir.Index + 1 is the 1-based record number passed
        ' to fncKodlamaVar and fncMetinBul, so the marks and text on a page belong to that row.
        For Each satir As DataGridViewRow In dgvRapor.SelectedRows

            Dim page As PdfPage = document.AddPage()
            'Çıktı öncesi sayfa ayarları

            Sorgu = "Select * from Formlar where Id=@Id"
            sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
            sdaGenel.SelectCommand.Parameters.AddWithValue("@Id", cmbFormAdi.SelectedValue)
            dsGenel = New DataSet
            sdaGenel.Fill(dsGenel)

            ' Fixed sizes take preset mark counts: 65 for A4 portrait, 30 for A5 landscape
            ' ("yatay" equal to "Evet") and 45 for A5 portrait; any other "boyut" value falls to
            ' the custom size branch.
            If dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A4" Then
                page.Size = PageSize.A4
                page.Orientation = PageOrientation.Portrait
                MyBarkodSayisi = 65
            ElseIf dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A5" Then
                page.Size = PageSize.A5
                If dsGenel.Tables(0).Rows(0).Item("yatay").ToString = "Evet" Then
                    page.Orientation = PageOrientation.Landscape
                    MyBarkodSayisi = 30
                Else
                    page.Orientation = PageOrientation.Portrait
                    MyBarkodSayisi = 45
                End If
            Else
                ' Genislik and Yukseklik are millimetres; assigning the Double to Integer rounds
                ' it, so a width of 210 mm gives 595.28 points, stored as 595.
                Dim GenX As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Genislik")
                Dim GenY As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Yukseklik")

                page.Width = GenX
                page.Height = GenY

                ' Custom sizes fit as many marks as the height allows after a 1.7 cm (17 mm) top
                ' allowance, at the 4.233 mm mark pitch, one per row of the grid. Math.Round uses
                ' banker's rounding. For a 297 mm height: GenY = 842, (842 - 48.19) / 12.0 ≈ 66.2,
                ' which rounds to 66, minus 1 gives 65 marks, as on A4.
                MyBarkodSayisi = (Math.Round(((GenY) - 17 * Mm) / (4.233 * Mm), 0)) - 1
            End If


            ' Get an XGraphics object for drawing on the page
            Dim gfx As XGraphics = XGraphics.FromPdfPage(page)
            'Filigran oluştur

            Dim ClsReg As New COwnerRegistration
            ' Three more dashes give the key its four parts even when the setting is empty.
            Dim Kytnm = (GetSetting("FormMatik", "Settings", "Kyt", "").ToString & "---").Split("-")
            Dim Kyt As String = Kytnm(0) & Kytnm(1) & Kytnm(2) & Kytnm(3)
            If ClsReg.IsKeyOK(Kyt, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = False Then
                ' The loop bounds use the text width for both axes, so the DEMO grid is square in
                ' steps; Step 2 skips every other cell, and each word sits at (index - 1) × text
                ' width plus a 20 mm margin, leaving about 20 mm clear at each edge.
                For MyGX As Integer = 1 To (page.Width.Point - 40 * Mm) / gfx.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width Step 2
                    For MyGY As Integer = 1 To (page.Height.Point - 40 * Mm) / gfx.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width Step 2
                        gfx.DrawString("DEMO", New XFont("Arial", 18, XFontStyle.Bold), XBrushes.Gray, (MyGX - 1) * gfx.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width + 20 * Mm, (MyGY - 1) * gfx.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width + 20 * Mm)
                    Next
                Next
            End If
            ClsReg = Nothing

            ' These three locals choose the colour for frames, headers and hollow bubbles; filled
            ' bubbles, the timing marks and text from fncMetinBul are always drawn in black.
            Dim MyXFirca As XBrush
            Dim MyXRenk As XColor
            Dim MyXKalem As XPen

            ' Index 0 of cmbOnizlemeRenk takes the shared brush, colour and pen from Module1; any
            ' other choice draws everything in black.
            If cmbOnizlemeRenk.SelectedIndex = 0 Then
                MyXFirca = Module1.MyXFirca
                MyXRenk = Module1.MyXRenk
                MyXKalem = Module1.MyXKalem
            Else
                MyXFirca = XBrushes.Black
                MyXRenk = XColors.Black
                MyXKalem = XPens.Black
            End If

            Dim MyFont As XFont
            Dim MySonX As Single
            Dim MySonY As Single
            Dim MyEnBuyuk As Single

            Dim MyFontName As String
            Dim MyFontSize As Single
            Dim MyFontStyle As XFontStyle

            ' Centres the form name: x is half of page width minus text width, so a 100-point-wide
            ' name on a 595-point page starts at 247.5 points, with its baseline 6 mm from the
            ' top.
            If frmMain.mnuFormAdi.Checked = True Then
                MyFont = New XFont("Arial", 12, XFontStyle.Bold)
                MyEnBuyuk = page.Width.Point - gfx.MeasureString(cmbFormAdi.Text, New XFont("Arial", 12, XFontStyle.Bold)).Width
                MySonX = (MyEnBuyuk / 2)
                MySonY = 6 * Mm

                gfx.DrawString(cmbFormAdi.Text, MyFont, MyXFirca, MySonX, MySonY)
            End If

            ' When the menu item is checked, no timing marks are drawn, although the fields below
            ' are still placed on the same grid.
            If frmMain.mnuBarkodGizle.Checked = True Then
            Else
                ' The first mark is at 12 mm and the loop adds MyBarkodSayisi - 1 more at the
                ' 4.233 mm pitch, giving MyBarkodSayisi marks of 3.5 × 1.3 mm; with 65 marks the
                ' last one is at 12 + 64 × 4.233 ≈ 282.9 mm.
                MySonX = 5 * Mm
                MySonY = 12 * Mm

                Dim X As Single = 3.5 * Mm
                Dim Y As Single = 1.3 * Mm
                Dim rect As XRect = New XRect(MySonX, MySonY, X, Y)
                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                gfx.DrawRectangle(XPens.Black, XBrushes.Black, rect)
                For Mysira As Integer = 1 To (MyBarkodSayisi - 1)
                    MySonX = 5 * Mm
                    MySonY = 12 * Mm + (Mysira * 4.233 * Mm)

                    rect = New XRect(MySonX, MySonY, X, Y)
                    gfx.SmoothingMode = XSmoothingMode.AntiAlias
                    gfx.DrawRectangle(XPens.Black, XBrushes.Black, rect)
                Next
            End If


            ' With no field rows the page keeps only the marks, the title and any watermark, and
            ' the loop moves on to the next selected row.
            If dgvAlanlar.Rows.Count = 0 Then Continue For

            ' The loop counter is 1-based and each grid read uses MyAlanlar - 1, while MyAlanlar
            ' itself is the field number passed to fncKodlamaVar and fncMetinBul.
            For MyAlanlar As Integer = 1 To dgvAlanlar.Rows.Count

                ' These are the header font settings, used only by the title bars drawn below;
                ' type 5 fields replace MyFont with their own font.
                MyFontName = dgvAlanlar.Item("BaslikFontName", MyAlanlar - 1).Value.ToString
                MyFontSize = dgvAlanlar.Item("BaslikFontSize", MyAlanlar - 1).Value
                If dgvAlanlar.Item("BaslikFontBold", MyAlanlar - 1).Value = "Evet" Then
                    MyFontStyle = XFontStyle.Bold
                Else
                    MyFontStyle = XFontStyle.Regular
                End If
                MyFont = New XFont(MyFontName, MyFontSize, MyFontStyle)
                ' sbKareBulPdf must run before SonKareX and SonKareY are read, since these give
                ' the top-left point of cell (IlkSatir, IlkSutun) for this field only.
                sbKareBulPdf(dgvAlanlar.Item("IlkSatir", MyAlanlar - 1).Value, dgvAlanlar.Item("IlkSutun", MyAlanlar - 1).Value)

                MySonX = SonKareX
                MySonY = SonKareY

                ' Types 0 and 4 are bubble grids; SatirdanOku "Evet" reads across a row, and
                ' "Hayir" reads down a column.
                If (dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 0) Or (dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4) Then

                    ' For column-read grids, every even column gets a faint band (alpha 15). It
                    ' reaches 5 mm above the grid, into the header strip, when Baslik is not
                    ' empty, and 0.5 mm above it otherwise.
                    If dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Hayir" And (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value > 1) Then
                        For MySutun As Integer = 1 To dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value
                            If MySutun Mod 2 = 0 Then
                                Dim MyXx As Single = MySonX - (0.5 * Mm) + ((MySutun - 1) * 4.233 * Mm)
                                Dim MyXy As Single = IIf(Len(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value) > 0, MySonY - (5 * Mm), MySonY - (0.5 * Mm))
                                Dim MyXw As Single = 4 * Mm
                                Dim MyXh As Single = IIf(Len(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value) > 0, (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) + (4.4 * Mm), (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm))
                                Dim rect As XRect = New XRect(MyXx, MyXy, MyXw, MyXh)
                                gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(15, MyXRenk)), rect)
                            End If
                        Next
                    End If

                    ' For row-read grids, every even row gets a faint band. Type 4 bands move left
                    ' by GolgeKaydir cells, and start 5 mm further left when IlkNumara > 0 so that
                    ' the number column is covered too.
                    If (dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Evet") And (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value > 1) Then
                        For MySatir As Integer = 1 To dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value
                            If MySatir Mod 2 = 0 Then
                                Dim rectS As XRect
                                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4 Then
                                    If dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value = 0 Then
                                        If dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value < 0 Then
                                            ' A negative GolgeKaydir starts the band further left
                                            ' and widens it by the same count, which keeps the
                                            ' right edge fixed; with SutunSayisi 5 and GolgeKaydir
                                            ' -2, the band starts 2 cells left and is 7 × 4.233 mm
                                            ' - 0.2 mm wide.
                                            Dim MyXx As Single = MySonX - (0.5 * Mm) + (dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value * 4.233 * Mm)
                                            Dim MyXy As Single = MySonY - (0.5 * Mm) + ((MySatir - 1) * 4.233 * Mm)
                                            Dim X As Single = (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value - dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value) * Mm * 4.233 - (0.2 * Mm)
                                            Dim Y As Single = 4 * Mm
                                            rectS = New XRect(MyXx, MyXy, X, Y)
                                        Else
                                            Dim MyXx As Single = MySonX - (0.5 * Mm)
                                            Dim MyXy As Single = MySonY - (0.5 * Mm) + ((MySatir - 1) * 4.233 * Mm)
                                            ' A zero or positive GolgeKaydir keeps the left edge
                                            ' and widens the band to the right by that many cells.
                                            Dim X As Single = (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value + dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value) * Mm * 4.233 - (0.2 * Mm)
                                            Dim Y As Single = 4 * Mm
                                            rectS = New XRect(MyXx, MyXy, X, Y)
                                        End If
                                    Else
                                        If dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value < 0 Then
                                            Dim MyXx As Single = MySonX - (5 * Mm) + (dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value * 4.233 * Mm)
                                            Dim MyXy As Single = MySonY - (0.5 * Mm) + ((MySatir - 1) * 4.233 * Mm)
                                            Dim X As Single = (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value - dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value) * Mm * 4.233 + (4.4 * Mm)
                                            Dim Y As Single = 4 * Mm
                                            rectS = New XRect(MyXx, MyXy, X, Y)
                                        Else
                                            rectS = New XRect(MySonX - (5 * Mm), MySonY - (0.5 * Mm) + ((MySatir - 1) * 4.233 * Mm), (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value + dgvAlanlar.Item("GolgeKaydir", MyAlanlar - 1).Value) * Mm * 4.233 + (4.4 * Mm), 4 * Mm)
                                        End If
                                    End If
                                Else
                                    rectS = New XRect(MySonX - (0.5 * Mm), MySonY - (0.5 * Mm) + ((MySatir - 1) * 4.233 * Mm), (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.2 * Mm), 4 * Mm)
                                End If
                                gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(15, MyXRenk)), rectS)
                            End If
                        Next
                    End If

                    ' Each cell is a 3 mm circle on the 4.233 mm pitch, so a gap of about 1.2 mm
                    ' separates neighbours; cell (row r, column c) sits at (c - 1) and (r - 1)
                    ' pitches from the field origin.
                    For MySatir As Integer = 1 To dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value
                        For MySutun As Integer = 1 To dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value
                            Dim Rect As XRect = New XRect(MySonX + ((MySutun - 1) * 4.233 * Mm), MySonY + ((MySatir - 1) * 4.233 * Mm), 3 * Mm, 3 * Mm)

                            ' A filled cell is drawn solid black. For column-read grids,
                            ' MyYazilacakDeger is then written above that column, 1.8 mm over the
                            ' first row, so the header strip shows the chosen value.
                            If fncKodlamaVar(MyAlanlar, satir.Index + 1, MySatir, MySutun) = True Then
                                gfx.DrawEllipse(XPens.Black, XBrushes.Black, Rect)
                                If dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Hayir" Then
                                    gfx.DrawString(MyYazilacakDeger, New XFont("Arial", 10, XFontStyle.Regular), XBrushes.Black, MySonX + ((MySutun - 1) * 4.233 * Mm), MySonY - (1.8 * Mm))
                                End If
                            Else
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                ' An empty cell is a white circle with the chosen pen; the value
                                ' letter is drawn inside it at 7 points in a translucent brush.
                                gfx.DrawEllipse(MyXKalem, XBrushes.White, Rect)
                                ' This sets the alpha of MyXRenk to 100, and the colour stays that
                                ' way for the rest of the page; later bands are not affected
                                ' because they set their own alpha of 15.
                                MyXRenk = XColor.FromArgb(100, MyXRenk)
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                If dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Hayir" Then
                                    gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                    ' Column-read grids label each row with the character of
                                    ' Degerler at the row index, and row-read grids label by
                                    ' column index; for Degerler "ABCDE", column 3 shows "C", and
                                    ' an index past the end shows nothing.
                                    gfx.DrawString(Mid(dgvAlanlar.Item("Degerler", MyAlanlar - 1).Value, MySatir, 1), New XFont("Arial", 7), New XSolidBrush(MyXRenk), ((0.6 * Mm) + MySonX) + ((MySutun - 1) * 4.233 * Mm), MySonY + ((MySatir - 1) * 4.233 * Mm) + (2.4 * Mm))
                                Else
                                    gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                    gfx.DrawString(Mid(dgvAlanlar.Item("Degerler", MyAlanlar - 1).Value, MySutun, 1), New XFont("Arial", 7), New XSolidBrush(MyXRenk), ((0.6 * Mm) + MySonX) + ((MySutun - 1) * 4.233 * Mm), MySonY + ((MySatir - 1) * 4.233 * Mm) + (2.4 * Mm))
                                End If
                            End If
                        Next
                    Next

                End If

                ' Titled grids get an outer frame. For column-read grids, the frame also takes in
                ' the 4.5 mm strip above the grid where the chosen values are written.
                If (Len(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value) > 0 And ((dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 0) Or (dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4))) Then
                    If dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Hayir" Then
                        Dim rect As XRect = New XRect(MySonX - (0.5 * Mm), MySonY - (5 * Mm), ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233 - (0.2 * Mm)), (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) + (4.5 * Mm))
                        gfx.SmoothingMode = XSmoothingMode.AntiAlias
                        gfx.DrawRectangle(MyXKalem, rect)

                        ' The separators start at column 2 and sit 0.65 mm left of each column, so
                        ' that each written value sits in its own box.
                        For MySutun As Integer = 2 To dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value
                            gfx.SmoothingMode = XSmoothingMode.AntiAlias
                            gfx.DrawLine(MyXKalem, (MySonX - (0.65 * Mm)) + (4.233 * (MySutun - 1) * Mm), MySonY - (4.8 * Mm), (MySonX - (0.65 * Mm)) + (4.233 * (MySutun - 1) * Mm), MySonY - (0.5 * Mm))
                        Next

                        gfx.SmoothingMode = XSmoothingMode.AntiAlias
                        gfx.DrawLine(MyXKalem, MySonX - (0.5 * Mm), MySonY - (0.5 * Mm), MySonX + (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.7 * Mm), MySonY - (0.5 * Mm))
                    Else
                        Dim rect As XRect
                        ' Numbered type 4 grids widen the frame 5 mm to the left, so that the row
                        ' numbers drawn below fall inside it.
                        If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4 And (dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value > 0) Then
                            rect = New XRect(MySonX - (5 * Mm), MySonY - (0.5 * Mm), (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) + (4.4 * Mm), (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (0.2 * Mm))
                        Else
                            rect = New XRect(MySonX - (0.5 * Mm), MySonY - (0.5 * Mm), (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.2 * Mm), (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (0.01 * Mm))
                        End If
                        gfx.SmoothingMode = XSmoothingMode.AntiAlias
                        gfx.DrawRectangle(MyXKalem, rect)
                    End If

                End If

                ' A Baslik of a single space skips the filled header bar, although the frame above
                ' is still drawn because its test only checks the length.
                If (dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 0) Or (dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4) Then
                    If Len(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value) > 0 And (dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value <> " ") Then
                        If dgvAlanlar.Item("SatirdanOku", MyAlanlar - 1).Value = "Hayir" Then
                            ' Column-read headers sit 10 mm above the grid, on top of the value
                            ' strip; the others sit 5.5 mm above it.
                            Dim rect As XRect = New XRect(MySonX - (0.5 * Mm), MySonY - (10 * Mm), ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233 - (0.2 * Mm)), 5 * Mm)
                            gfx.SmoothingMode = XSmoothingMode.AntiAlias
                            gfx.DrawRectangle(MyXKalem, MyXFirca, rect)
                            gfx.SmoothingMode = XSmoothingMode.AntiAlias
                            ' The header text is centred as left edge + (bar width - text width) /
                            ' 2 and drawn in white on the filled bar.
                            gfx.DrawString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont, XBrushes.White, New XPoint(MySonX + (-0.5 * Mm) + ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.2 * Mm) - gfx.MeasureString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont).Width) / 2, MySonY - (6.5 * Mm)))
                        Else
                            If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4 And (dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value > 0) Then
                                Dim rect As XRect = New XRect(MySonX - (5 * Mm), MySonY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233) + (4.4 * Mm), 5 * Mm)
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                gfx.DrawRectangle(MyXKalem, MyXFirca, rect)
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                gfx.DrawString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont, XBrushes.White, New XPoint(MySonX + (-5 * Mm) + ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) + (4.4 * Mm) - gfx.MeasureString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont).Width) / 2, MySonY - (2 * Mm)))
                            Else
                                Dim rect As XRect = New XRect(MySonX - (0.5 * Mm), MySonY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233 - (0.2 * Mm)), 5 * Mm)
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                gfx.DrawRectangle(MyXKalem, MyXFirca, rect)
                                gfx.SmoothingMode = XSmoothingMode.AntiAlias
                                gfx.DrawString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont, XBrushes.White, New XPoint(MySonX + (-0.5 * Mm) + ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.2 * Mm) - gfx.MeasureString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont).Width) / 2, MySonY - (2 * Mm)))
                            End If
                        End If
                    End If
                End If

                ' Writes the numbers IlkNumara to IlkNumara + SatirSayisi - 1, right-aligned 0.3
                ' mm left of the grid; with IlkNumara 11 and SatirSayisi 5, the numbers 11 to 15
                ' appear, and 15 is on the fifth row.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value > 0 Then
                    Dim MyBaslangic As Integer = dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value
                    Dim MyBitis As Integer = dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value + Val(dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value) - 1
                    For MyNumaraYaz As Integer = MyBaslangic To MyBitis
                        gfx.SmoothingMode = XSmoothingMode.AntiAlias
                        gfx.DrawString(MyNumaraYaz, New XFont("Arial", 9), MyXFirca, New XPoint(MySonX - (gfx.MeasureString(MyNumaraYaz, New XFont("Arial", 9)).Width) - (0.3 * Mm), (MySonY + (4.233 * (MyNumaraYaz - (dgvAlanlar.Item("IlkNumara", MyAlanlar - 1).Value)) * Mm)) + (2.6 * Mm)))
                    Next
                End If

                ' Type 3 is an empty frame one grid span in size, with an optional filled header
                ' bar above it.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 3 Then
                    Dim Rect As XRect = New XRect(MySonX - (0.5 * Mm), MySonY - (0.5 * Mm), (dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233 - (0.2 * Mm), (dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (0.1 * Mm))

                    gfx.DrawRectangle(MyXKalem, Rect)

                    If Len(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value) > 0 Then
                        Rect = New XRect(MySonX - (0.5 * Mm), MySonY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm) * 4.233 - (0.2 * Mm)), 5 * Mm)
                        gfx.SmoothingMode = XSmoothingMode.AntiAlias
                        gfx.DrawRectangle(MyXKalem, MyXFirca, Rect)
                        gfx.SmoothingMode = XSmoothingMode.AntiAlias

                        gfx.DrawString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont, XBrushes.White, New XPoint(MySonX + (-0.5 * Mm) + ((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * Mm * 4.233) - (0.2 * Mm) - gfx.MeasureString(dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value, MyFont).Width) / 2, MySonY - (2 * Mm)))
                    End If


                    For MySatir As Integer = dgvAlanlar.Item("IlkSatir", MyAlanlar - 1).Value To dgvAlanlar.Item("IlkSatir", MyAlanlar - 1).Value + dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value - 1
                        For MySutun As Integer = dgvAlanlar.Item("IlkSutun", MyAlanlar - 1).Value To dgvAlanlar.Item("IlkSutun", MyAlanlar - 1).Value + dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value - 1

                            If (MySatir <> dgvAlanlar.Item("IlkSatir", MyAlanlar - 1).Value) And (MySatir <> (dgvAlanlar.Item("IlkSatir", MyAlanlar - 1).Value + dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value) - 1) And _
                            (MySutun <> dgvAlanlar.Item("IlkSutun", MyAlanlar - 1).Value) And (MySutun <> (dgvAlanlar.Item("IlkSutun", MyAlanlar - 1).Value + dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value) - 1) Then

                            End If

                        Next
                    Next

                End If

                ' Type 1 draws a logo from a file path held in the Logo cell; when the file is
                ' missing, nothing is drawn.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 1 And Not dgvAlanlar.Item("Logo", MyAlanlar - 1).Value = Nothing Then

                    If File.Exists(dgvAlanlar.Item("Logo", MyAlanlar - 1).Value) Then
                        Dim LogoResmi As XImage = XImage.FromFile(dgvAlanlar.Item("Logo", MyAlanlar - 1).Value)
                        ' The scale is the smaller of the two ratios, so the image fits both
                        ' dimensions of the grid span (less 1.233 mm) without distortion.
                        Dim MyLogoOran As Single = Math.Min(((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / LogoResmi.Width, ((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / LogoResmi.Height)
                        gfx.DrawImage(LogoResmi, MySonX + (((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * LogoResmi.PixelWidth)) / 2, MySonY + (((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * LogoResmi.PixelHeight)) / 2, MyLogoOran * LogoResmi.Width, MyLogoOran * LogoResmi.Height)
                        LogoResmi.Dispose()
                    End If

                End If

                ' Type 2 draws the photo stored as bytes in the selected row's "resim" cell, and a
                ' DBNull value is skipped.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 2 Then
                    If Not satir.Cells("resim").Value Is DBNull.Value Then
                        Dim barr As Byte() = DirectCast(satir.Cells("resim").Value, Byte())
                        Dim ms As New System.IO.MemoryStream(barr)
                        Dim OgrenciResmi As XImage = XImage.FromStream(ms)

                        Dim MyLogoOran As Single = Math.Min(((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / OgrenciResmi.Width, ((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / OgrenciResmi.Height)
                        gfx.DrawImage(OgrenciResmi, MySonX + (((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * OgrenciResmi.Width)) / 2, MySonY + (((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * OgrenciResmi.Height)) / 2, MyLogoOran * OgrenciResmi.PixelWidth, MyLogoOran * OgrenciResmi.PixelHeight)
                    End If
                End If

                ' Type 5 is text in its own font. When MetinAlan is set, the row's text comes from
                ' fncMetinBul in black; otherwise the fixed Degerler text is used with the chosen
                ' brush.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 5 Then
                    Dim MyStringForm As New XStringFormat()
                    Dim MyStringFonts As String = dgvAlanlar.Item("FontName", MyAlanlar - 1).Value.ToString
                    Dim MyStringFontsize As Single = dgvAlanlar.Item("FontSize", MyAlanlar - 1).Value
                    Dim MyStringFontStyle As XFontStyle
                    If dgvAlanlar.Item("FontBold", MyAlanlar - 1).Value = "Evet" Then
                        MyStringFontStyle = XFontStyle.Bold
                    Else
                        MyStringFontStyle = XFontStyle.Regular
                    End If
                    MyFont = New XFont(MyStringFonts, MyStringFontsize, MyStringFontStyle)

                    If dgvAlanlar.Item("Baslik", MyAlanlar - 1).Value = "Dikey" Then
                        MyStringForm.Alignment = XStringAlignment.Near
                        MyStringForm.LineAlignment = XLineAlignment.Near

                        ' After a -90° rotation, a point (x, y) lands at page (y, -x), so drawing
                        ' at (-MySonY, MySonX) puts the text at the field origin, running upward;
                        ' the +90° rotation after it restores the frame for later drawing.
                        gfx.RotateTransform(-90, XMatrixOrder.Append)
                        If Not dgvAlanlar.Item("MetinAlan", MyAlanlar - 1).Value = "" Then
                            gfx.DrawString(fncMetinBul(MyAlanlar, satir.Index + 1), MyFont, XBrushes.Black, -MySonY, MySonX, MyStringForm)
                        Else
                            gfx.DrawString(dgvAlanlar.Item("Degerler", MyAlanlar - 1).Value, MyFont, MyXFirca, -MySonY, MySonX, MyStringForm)
                        End If
                        gfx.RotateTransform(90, XMatrixOrder.Append)
                    Else
                        If Not dgvAlanlar.Item("MetinAlan", MyAlanlar - 1).Value = "" Then
                            ' Horizontal text is moved down 3 mm so that its baseline falls inside
                            ' the first row.
                            gfx.DrawString(fncMetinBul(MyAlanlar, satir.Index + 1), MyFont, XBrushes.Black, MySonX, MySonY + (3 * Mm))
                        Else
                            gfx.DrawString(dgvAlanlar.Item("Degerler", MyAlanlar - 1).Value, MyFont, MyXFirca, MySonX, MySonY + (3 * Mm))
                        End If
                    End If
                End If

                ' Type 6 encodes the row's fncMetinBul text as a QR code in UTF-8 byte mode, with
                ' error correction level H and 4 pixels per module.
                If dgvAlanlar.Item("AlanTuru", MyAlanlar - 1).Value = 6 Then

                    Dim barcodeEncoder As New QRCodeEncoder()

                    barcodeEncoder.QRCodeBackgroundColor = Color.White
                    barcodeEncoder.QRCodeForegroundColor = Color.Black
                    barcodeEncoder.CharacterSet = "UTF-8"
                    barcodeEncoder.QRCodeScale = 4
                    barcodeEncoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
                    barcodeEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.H

                    Dim ms As New MemoryStream()

                    Dim QrResmi As Image = barcodeEncoder.Encode(fncMetinBul(MyAlanlar, satir.Index + 1))
                    QrResmi.Save(ms, Imaging.ImageFormat.Png)
                    QrResmi.Dispose()
                    ' The stream is rewound after the PNG is written; without this, XImage would
                    ' start reading at the end of the stream.
                    ms.Position = 0


                    Dim MyXImage As XImage = XImage.FromStream(ms)
                    ' The QR image is scaled to fit the grid span in the same way as the logo.
                    Dim MyLogoOran As Single = Math.Min(((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / MyXImage.Width, ((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / MyXImage.Height)
                    gfx.DrawImage(MyXImage, MySonX + (((dgvAlanlar.Item("SutunSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * MyXImage.PixelWidth)) / 2, MySonY + (((dgvAlanlar.Item("SatirSayisi", MyAlanlar - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (MyLogoOran * MyXImage.PixelHeight)) / 2, MyLogoOran * MyXImage.Width, MyLogoOran * MyXImage.Height)
                End If

            Next
        Next

        ' The cursor is restored before the dialog, so that the user is not shown a wait cursor
        ' while picking a file.
        Me.Cursor = Cursors.Default
        Dim dlgKaydet As New SaveFileDialog()
        dlgKaydet.Filter = "PDF Dosyaları|*.pdf"
        dlgKaydet.Title = "PDF Kaydet"

        If dlgKaydet.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        If dlgKaydet.FileName Is Nothing Then Return

        ' The whole document is written in one call, once all pages are drawn, and the saved path
        ' is then passed to sbDosyaAc.
        document.Save(dlgKaydet.FileName)
        sbDosyaAc(dlgKaydet.FileName)

    End Sub

End Class
