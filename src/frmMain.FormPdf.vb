' Builds a one-page PDF preview of the optical form chosen in cmbFormAdi with PdfSharp, then lets
' the user save and open it. The page size comes from the Formlar table. Before the fields, it
' draws an optional demo watermark, the form title and a left column of black timing squares. It
' then walks dgvAlanlar row by row and draws each field by its AlanTuru: bubble grids with
' shading, frames, titles and row numbers, images, free text or a QR code. Every field is placed
' from SonKareX and SonKareY, read after sbKareBulPdf is called. Only after all drawing does it
' ask for a file name, save the document and pass the file to sbDosyaAc.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs from the menu item and lays everything out in points: millimetre sizes are multiplied
    ''' by Mm, and grid positions by multiples of 4.233 mm.
    ''' </summary>
    Private Sub PDFOlarakKaydetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PDFOlarakKaydetToolStripMenuItem.Click

        ' Any runtime error moves on to the next statement. A failing step, such as a missing grid
        ' cell or a bad font name, leaves that element out and the export carries on. Without a
        ' form nothing is made, and a file that cannot be saved is reported and not opened.
        On Error Resume Next
        ' Nothing is built while no form is chosen. The same index selects the form's Id from
        ' FormIdDizi below, so the combo and that array must stay in the same order.
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub

        Dim doc As New PdfSharp.Pdf.PdfDocument
        doc.Info.Title = "FormMatik Optik Form"
        '1 inch = (2.54 cm) = 72 point'
        Dim Mm As Double = 2.83465
        ' The page is added first and sized below from the form record; the graphics object is
        ' created only afterwards.
        Dim page As PdfSharp.Pdf.PdfPage = doc.AddPage

        Sorgu = "Select * from Formlar where Id=@Id"
        sdaGenel = New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
        ' The Id is taken from FormIdDizi at the combo's selected index and passed as a query
        ' parameter, not joined into the query text.
        sdaGenel.SelectCommand.Parameters.AddWithValue("@Id", CStr(FormIdDizi(cmbFormAdi.SelectedIndex)))
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        ' A4 is always portrait. MyBarkodSayisi is set for each page format here but is not read
        ' again in this method.
        If dsGenel.Tables(0).Rows(0).Item("boyut").ToString() = "A4" Then
            page.Size = PdfSharp.PageSize.A4
            page.Orientation = PdfSharp.PageOrientation.Portrait
            MyBarkodSayisi = 65
        ElseIf dsGenel.Tables(0).Rows(0).Item("boyut").ToString() = "A5" Then
            page.Size = PdfSharp.PageSize.A5
            'Yatay mi
            If dsGenel.Tables(0).Rows(0).Item("yatay").ToString() = "Evet" Then
                page.Orientation = PdfSharp.PageOrientation.Landscape
                MyBarkodSayisi = 30
            Else
                page.Orientation = PdfSharp.PageOrientation.Portrait
                MyBarkodSayisi = 45
            End If

        Else
            'Özel Boyut
            Dim OzelGenislik As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Genislik")
            Dim OzelYukseklik As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Yukseklik")

            page.Width = OzelGenislik
            page.Height = OzelYukseklik

            ' Counts how many 4.233 mm rows fit below a 1.7 mm margin, minus one. For a height of
            ' 297 mm the page is 842 points: (842 - 4.82) / 12.0 ≈ 69.8, which rounds to 70, so
            ' MyBarkodSayisi is 69.
            MyBarkodSayisi = Math.Round(((OzelYukseklik - (1.7 * Mm)) / (4.233 * Mm)), 0) - 1
        End If
        ' Created only after size and orientation are final, so the page.Width and page.Height
        ' read for centring and the watermark below are the final values.
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)



        'Demo Lisans Yazılması
        Dim obj As New COwnerRegistration
        Dim Kod() As String
        Dim strKey As String
        Dim strRegisteredNo As String

        ' The stored key is split at dashes and its first four parts are joined. That key, the
        ' licence number and MySrn go to IsKeyOK, and only a False result adds the watermark.
        Kod = GetSetting("FormMatik", "Settings", "Kyt", "").ToString.Split("-")
        strKey = Kod(0) & Kod(1) & Kod(2) & Kod(3)
        strRegisteredNo = GetSetting("FormMatik", "Settings", "LicNo")

        If obj.IsKeyOK(strKey, strRegisteredNo, MySrn) = False Then
            Dim AnaAyri As Integer
            ' AnaAyri is how many widths of the word DEMO (18 pt bold Arial) fit across the page
            ' after a 20 mm margin on each side. Step 2 uses every other slot, so the words sit
            ' two widths apart. If DEMO measured 50 points on a 595-point A4 page, (595 - 113.4) /
            ' 50 ≈ 9.6 rounds to 10, giving columns 1, 3, 5, 7 and 9.
            AnaAyri = (page.Width.Point - (40 * Mm)) / (gfx.MeasureString("DEMO", New PdfSharp.Drawing.XFont("Arial", 18, PdfSharp.Drawing.XFontStyle.Bold)).Width)
            For AnaAyriX = 1 To AnaAyri Step 2
                Dim AnaAyriY As Integer
                ' Rows reuse the word's width as their vertical step, counted over the page height
                ' less the same 40 mm.
                AnaAyriY = (page.Height.Point - (40 * Mm)) / (gfx.MeasureString("DEMO", New PdfSharp.Drawing.XFont("Arial", 18, PdfSharp.Drawing.XFontStyle.Bold)).Width)
                For AnaAyriSayac = 1 To AnaAyriY Step 2
                    ' Slot n starts (n - 1) word widths from the 20 mm margin on both axes. The
                    ' words are drawn in gray before anything else, so later marks are painted
                    ' over them.
                    gfx.DrawString("DEMO", New PdfSharp.Drawing.XFont("Arial", 18, PdfSharp.Drawing.XFontStyle.Bold), PdfSharp.Drawing.XBrushes.Gray, ((AnaAyriX - 1) * (gfx.MeasureString("DEMO", New PdfSharp.Drawing.XFont("Arial", 18, PdfSharp.Drawing.XFontStyle.Bold)).Width)) + 20 * Mm, ((AnaAyriSayac - 1) * (gfx.MeasureString("DEMO", New PdfSharp.Drawing.XFont("Arial", 18, PdfSharp.Drawing.XFontStyle.Bold)).Width)) + 20 * Mm)
                Next

            Next

        End If
        obj = Nothing

        Dim Firca As PdfSharp.Drawing.XBrush
        Dim RenkD As PdfSharp.Drawing.XColor
        Dim KalemD As PdfSharp.Drawing.XPen
        ' Colour choice 0 takes the shared MyXFirca, MyXRenk and MyXKalem; any other index prints
        ' in black. Firca fills the title boxes, RenkD tints bands and letters, and KalemD
        ' outlines circles and frames.
        If cmbOnizlemeRenk.SelectedIndex = 0 Then
            Firca = MyXFirca
            RenkD = MyXRenk
            KalemD = MyXKalem
        Else
            Firca = PdfSharp.Drawing.XBrushes.Black
            RenkD = PdfSharp.Drawing.XColors.Black
            KalemD = PdfSharp.Drawing.XPens.Black
        End If
        'Siyah kareler ve FormAdı Ekleme
        Dim BaslikFont As PdfSharp.Drawing.XFont
        Dim ForX, ForY, ForW, ForH As Single
        Dim ForRect As PdfSharp.Drawing.XRect
        Dim ForSayac As Integer
        Dim ForSayac2 As Integer
        Dim ForSayac3 As Integer
        'Form Başlık Yazısı
        If mnuFormAdi.Checked = True Then
            BaslikFont = New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyle.Bold)
            ' The form name is centred: its X is half of the page width left over after the text
            ' is measured.
            ForX = (page.Width.Point - gfx.MeasureString(cmbFormAdi.Text, New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyle.Bold)).Width) / 2
            ForY = 6 * Mm
            gfx.DrawString(cmbFormAdi.Text, BaslikFont, Firca, ForX, ForY)
        End If
        'Form Barkod Yazısı
        If mnuBarkodGizle.Checked = True Then
        Else

            'Kare Yaz
            ForX = 5 * Mm
            ForY = 12 * Mm
            ForW = 3.5 * Mm
            ForH = 1.3 * Mm
            ' Timing squares are 3.5 by 1.3 mm, the first at 5 mm from the left and 12 mm from the
            ' top. They stay black whatever colour was chosen.
            ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
            gfx.DrawRectangle(PdfSharp.Drawing.XPens.Black, PdfSharp.Drawing.XBrushes.Black, ForRect)
            ' The loop adds MyKareSatirSayisi - 1 more squares, one row step apart, so the column
            ' holds MyKareSatirSayisi squares in all; with 1 or less only the first is drawn. The
            ' square drawn when ForSayac is 3 sits at 12 + 3 * 4.233 = 24.7 mm from the top.
            For ForSayac = 1 To MyKareSatirSayisi - 1
                ForX = 5 * Mm
                ForY = (12 * Mm) + (ForSayac * 4.233 * Mm)
                ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
                gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                gfx.DrawRectangle(PdfSharp.Drawing.XPens.Black, PdfSharp.Drawing.XBrushes.Black, ForRect)
            Next

        End If
        'Alanlar taranıyor ve yazılıyor.


        If dgvAlanlar.Rows.Count = 0 Then Exit Sub

        ' With no field rows the method has already returned, so no save dialog appears. Each grid
        ' row is one field; ForSayac is 1-based, so every Item call subtracts 1.
        For ForSayac = 1 To dgvAlanlar.Rows.Count
            Dim BaslikFontName As String = dgvAlanlar.Item("BaslikFontName", ForSayac - 1).Value.ToString
            Dim BaslikFontsize As Single = dgvAlanlar.Item("BaslikFontSize", ForSayac - 1).Value
            Dim BaslikFontBoldc As PdfSharp.Drawing.XFontStyle
            If dgvAlanlar.Item("BaslikFontBold", ForSayac - 1).Value = "Evet" Then
                BaslikFontBoldc = PdfSharp.Drawing.XFontStyle.Bold
            Else
                BaslikFontBoldc = PdfSharp.Drawing.XFontStyle.Regular
            End If
            ' The title font comes from the row's Baslik font columns; a bold flag other than Evet
            ' gives regular weight.
            BaslikFont = New PdfSharp.Drawing.XFont(BaslikFontName, BaslikFontsize, BaslikFontBoldc)
            ' Everything drawn for this field is positioned from SonKareX and SonKareY, which are
            ' read after this call with the field's first row and column.
            sbKareBulPdf(dgvAlanlar.Item("IlkSatir", ForSayac - 1).Value, dgvAlanlar.Item("IlkSutun", ForSayac - 1).Value)
            ' Types 0 and 4 are bubble grids: the shading goes down first, then the circles and
            ' their letters on top of it.
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 Then
                ' Baslığa Arkaplan Dikdörtgeni Çiziliyor.
                If dgvAlanlar.Item("SatirdanOku", ForSayac - 1).Value = "Hayir" And dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value > 1 Then

                    ' Read by column (Hayir), every even column gets a 4 mm wide band at alpha 15;
                    ' column 2, for example, starts at SonKareX - 0.5 mm + 4.233 mm. When the
                    ' field has a title, the band starts 5 mm higher and is 4.4 mm taller, so it
                    ' runs through the title strip too.
                    For ForSayac2 = 1 To dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value
                        If ForSayac2 Mod 2 = 0 Then
                            ForX = SonKareX - (0.5 * Mm) + (ForSayac2 - 1) * 4.233 * Mm
                            ForY = IIf(Len(dgvAlanlar.Item("Baslik", ForSayac - 1).Value) > 0, SonKareY - 5 * Mm, SonKareY - (0.5 * Mm))
                            ForW = 4 * Mm
                            ForH = IIf(Len(dgvAlanlar.Item("Baslik", ForSayac - 1).Value) > 0, dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm + (4.4 * Mm), dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm)
                            ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
                            gfx.DrawRectangle(New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(15, RenkD)), ForRect)
                        End If
                    Next
                End If

                ' When the grid is read by row, every even row gets a band. For type 4 with row
                ' numbers the band starts 5 mm left to include them, and GolgeKaydir moves its left edge
                ' or changes its width by whole columns.
                If dgvAlanlar.Item("SatirdanOku", ForSayac - 1).Value = "Evet" And dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value > 1 Then

                    For ForSayac2 = 1 To dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value
                        If ForSayac2 Mod 2 = 0 Then
                            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 Then
                                If dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value = 0 Then
                                    ' With a negative GolgeKaydir, say -2 on 5 columns, the band
                                    ' starts two steps (8.47 mm) further left. It spans 5 - (-2) =
                                    ' 7 columns less 0.2 mm, so its right edge does not move.
                                    If dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value < 0 Then
                                        ForX = SonKareX - (0.5 * Mm) + (dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value * 4.233 * Mm)
                                        ForY = SonKareY - (0.5 * Mm) + (ForSayac2 - 1) * (4.233 * Mm)
                                        ForW = ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value - dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value) * Mm * 4.233) - (0.2 * Mm)
                                        ForH = 4 * Mm
                                        ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
                                    Else
                                        'Sağ ve Sol Kaydırma Oluyor.
                                        'Sağ
                                        ForX = SonKareX - (0.5 * Mm)
                                        ForY = SonKareY - (0.5 * Mm) + (ForSayac2 - 1) * (4.233 * Mm)
                                        ' A zero or positive GolgeKaydir keeps the left edge and
                                        ' widens the band by that many columns, so 2 on 5 columns
                                        ' spans 7.
                                        ForW = ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value + dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value) * Mm * 4.233) - (0.2 * Mm)
                                        ForH = (4 * Mm)
                                        ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
                                    End If
                                Else
                                    If dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value < 0 Then
                                        ' With row numbers, the negative case also starts 5 mm
                                        ' further left and adds 4.4 mm of width, so the band
                                        ' covers the number column.
                                        ForX = SonKareX - (5 * Mm) + (dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value * 4.233 * Mm)
                                        ForY = SonKareY - (0.5 * Mm) + (ForSayac2 - 1) * (4.233 * Mm)
                                        ForW = ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value - dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value) * Mm * 4.233) + (4.4 * Mm)
                                        ForH = (4 * Mm)
                                        ForRect = New PdfSharp.Drawing.XRect(ForX, ForY, ForW, ForH)
                                    Else
                                        'Sağ ve Sol Kaydırma Oluyor.

                                        ForRect = New PdfSharp.Drawing.XRect(SonKareX - (5 * Mm), SonKareY - (0.5 * Mm) + ((ForSayac2 - 1) * (4.233 * Mm)), (((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value + dgvAlanlar.Item("GolgeKaydir", ForSayac - 1).Value) * Mm * 4.233) + (4.4 * Mm)), (4 * Mm))

                                    End If
                                End If
                            Else
                                ' For type 0 read by row, the band spans exactly the field's
                                ' columns, less 0.2 mm.
                                ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (0.5 * Mm) + ((ForSayac2 - 1) * (4.233 * Mm)), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), (4 * Mm))
                            End If
                            ' Each band is filled with RenkD at alpha 15 for a light tint, using
                            ' the ForRect set by whichever branch ran above.
                            gfx.DrawRectangle(New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(15, RenkD)), ForRect)
                        End If
                    Next

                End If

                Dim ForSayac4 As Integer
                For ForSayac4 = 1 To dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value
                    For ForSayac3 = 1 To dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value
                        ' Each mark is a 3 mm circle at its row and column step, filled white over
                        ' any band and outlined with KalemD.
                        ForRect = New PdfSharp.Drawing.XRect(SonKareX + ((ForSayac3 - 1) * 4.233 * Mm), SonKareY + ((ForSayac4 - 1) * 4.233 * Mm), (3 * Mm), (3 * Mm))
                        gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                        gfx.DrawEllipse(KalemD, PdfSharp.Drawing.XBrushes.White, ForRect)
                        Dim RenkX As PdfSharp.Drawing.XColor
                        ' Letters use RenkD at alpha 100, so they print fainter than the circle
                        ' outlines.
                        RenkX = PdfSharp.Drawing.XColor.FromArgb(100, RenkD)
                        ' The letter inside comes from Degerler. Read by column, it is the
                        ' character at the row number: with ABCDE the third row shows C in every
                        ' column. Read by row, it is the character at the column number. A
                        ' position past the end of Degerler gives an empty string, so no letter is
                        ' drawn.
                        If dgvAlanlar.Item("SatirdanOku", ForSayac - 1).Value = "Hayir" Then
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawString(Mid(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, ForSayac4, 1), New PdfSharp.Drawing.XFont("Arial", 7), New PdfSharp.Drawing.XSolidBrush(RenkX), (0.6 * Mm) + SonKareX + ((ForSayac3 - 1) * 4.233 * Mm), SonKareY + ((ForSayac4 - 1) * 4.233 * Mm) + (2.4 * Mm))
                        Else
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawString(Mid(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, ForSayac3, 1), New PdfSharp.Drawing.XFont("Arial", 7), New PdfSharp.Drawing.XSolidBrush(RenkX), (0.6 * Mm) + SonKareX + ((ForSayac3 - 1) * 4.233 * Mm), SonKareY + ((ForSayac4 - 1) * 4.233 * Mm) + (2.4 * Mm))
                        End If
                    Next
                Next
            End If


            ' The outer frame is drawn only for grid types with a non-empty title.
            If Len(dgvAlanlar.Item("Baslik", ForSayac - 1).Value) > 0 And (dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4) Then
                'Başlık
                If dgvAlanlar.Item("SatirdanOku", ForSayac - 1).Value = "Hayir" Then
                    ' Read by column, the frame starts 5 mm above the first row to enclose the
                    ' title strip and is 4.5 mm taller than the grid.
                    ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) + (4.5 * Mm)))
                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality

                    gfx.DrawRectangle(KalemD, ForRect)
                    ' Dividers split the title strip between columns, from the second column on,
                    ' at SonKareX - 0.65 mm plus one step per column. The line after the loop
                    ' closes the strip 0.5 mm above the first row.
                    For ForSayac2 = 2 To dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value
                        gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                        gfx.DrawLine(KalemD, New PdfSharp.Drawing.XPoint((SonKareX - (0.65 * Mm)) + (4.233 * (ForSayac2 - 1) * Mm), SonKareY - (4.8 * Mm)), New PdfSharp.Drawing.XPoint((SonKareX - (0.65 * Mm)) + (4.233 * (ForSayac2 - 1) * Mm), SonKareY - (0.5 * Mm)))

                    Next
                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                    gfx.DrawLine(KalemD, New PdfSharp.Drawing.XPoint(SonKareX - (0.5 * Mm), SonKareY - (0.5 * Mm)), New PdfSharp.Drawing.XPoint((SonKareX + (dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233)) - (0.7 * Mm), SonKareY - (0.5 * Mm)))
                Else
                    ' Read by row, a type 4 field with numbers gets a frame that starts 5 mm
                    ' further left and is 4.4 mm wider, so it encloses the numbers.
                    If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value > 0 Then
                        ForRect = New PdfSharp.Drawing.XRect(SonKareX - (5 * Mm), SonKareY - (0.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) + (4.4 * Mm)), ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (0.2 * Mm)))
                    Else
                        ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (0.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (0.01 * Mm)))
                    End If

                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                    gfx.DrawRectangle(KalemD, ForRect)
                End If
            End If
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 0 Or dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 Then
                ' A title that is a single space is skipped here, although it still produced the
                ' frame above.
                If Len(dgvAlanlar.Item("Baslik", ForSayac - 1).Value) > 0 And dgvAlanlar.Item("Baslik", ForSayac - 1).Value <> " " Then
                    If dgvAlanlar.Item("SatirdanOku", ForSayac - 1).Value = "Hayir" Then
                        'Basliği Sütunlara Yaz
                        ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (10 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), (5 * Mm))
                        gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                        gfx.DrawRectangle(KalemD, Firca, ForRect)
                        gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                        gfx.DrawString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.White, New PdfSharp.Drawing.XPoint((SonKareX - (0.5 * Mm)) + ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm) - gfx.MeasureString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont).Width) / 2, SonKareY - (6.5 * Mm)))
                    Else
                        ' The row-read title box runs from 5.5 mm to 0.5 mm above the first row.
                        ' With row numbers it widens 5 mm to the left, as the frame does, and the
                        ' centring uses that wider box.
                        If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value > 0 Then
                            ForRect = New PdfSharp.Drawing.XRect(SonKareX - (5 * Mm), SonKareY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) + (4.4 * Mm)), (5 * Mm))
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawRectangle(KalemD, Firca, ForRect)
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.White, New PdfSharp.Drawing.XPoint((SonKareX - (5 * Mm)) + ((((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) + (4.4 * Mm)) - gfx.MeasureString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont).Width) / 2), SonKareY - (2 * Mm)))
                        Else
                            ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), (5 * Mm))
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawRectangle(KalemD, Firca, ForRect)
                            gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                            gfx.DrawString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.White, New PdfSharp.Drawing.XPoint((SonKareX - (0.5 * Mm)) + ((((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)) - gfx.MeasureString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont).Width) / 2), SonKareY - (2 * Mm)))
                        End If

                    End If
                End If
            End If
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 4 And dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value > 0 Then
                ' Numbers run from IlkNumara to IlkNumara + SatirSayisi - 1, one per row; with
                ' IlkNumara 11 and 5 rows, 11 to 15 are written.
                Dim SonNumara As Integer = (dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value + Val(dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value)) - 1
                Dim Sayi As Integer

                'Sayı Sırasıyla Yazılıyor
                For Sayi = dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value To SonNumara

                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                    ' Each number is right-aligned 0.3 mm left of the first column and lowered 2.6
                    ' mm into its row, so in that example number 13 lands on the third row.
                    gfx.DrawString(Sayi, New PdfSharp.Drawing.XFont("Arial", 9), Firca, New PdfSharp.Drawing.XPoint(SonKareX - gfx.MeasureString(Sayi, New PdfSharp.Drawing.XFont("Arial", 9)).Width - (0.3 * Mm), SonKareY + 4.233 * (Sayi - dgvAlanlar.Item("IlkNumara", ForSayac - 1).Value) * Mm + (2.6 * Mm)))

                Next


            End If

            '3-Metin Alanı
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 3 Then
                ' A type 3 field is only a frame over its cells, plus a filled title box 5 mm high
                ' just above it when Baslik is not empty.
                ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (0.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (0.1 * Mm)))
                gfx.DrawRectangle(KalemD, ForRect)
                If Len(dgvAlanlar.Item("Baslik", ForSayac - 1).Value) > 0 Then
                    ForRect = New PdfSharp.Drawing.XRect(SonKareX - (0.5 * Mm), SonKareY - (5.5 * Mm), ((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)), (5 * Mm))
                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                    gfx.DrawRectangle(KalemD, Firca, ForRect)
                    gfx.SmoothingMode = PdfSharp.Drawing.XSmoothingMode.HighQuality
                    gfx.DrawString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.White, New PdfSharp.Drawing.XPoint((SonKareX - (0.5 * Mm)) + ((((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * Mm * 4.233) - (0.2 * Mm)) - gfx.MeasureString(dgvAlanlar.Item("Baslik", ForSayac - 1).Value, BaslikFont).Width) / 2), SonKareY - (2 * Mm)))
                End If

                For ForSayac2 = dgvAlanlar.Item("IlkSatir", ForSayac - 1).Value To (dgvAlanlar.Item("IlkSatir", ForSayac - 1).Value + dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value) - 1

                    For ForSayac3 = dgvAlanlar.Item("IlkSutun", ForSayac - 1).Value To (dgvAlanlar.Item("IlkSutun", ForSayac - 1).Value + dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value) - 1

                        If ForSayac2 <> dgvAlanlar.Item("IlkSatir", ForSayac - 1).Value And ForSayac2 <> (dgvAlanlar.Item("IlkSatir", ForSayac - 1).Value + dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value) - 1 And ForSayac3 <> dgvAlanlar.Item("IlkSutun", ForSayac - 1).Value And ForSayac3 <> (dgvAlanlar.Item("IlkSutun", ForSayac - 1).Value + dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value) - 1 Then
                        End If

                    Next
                Next

            End If
            '5-Logo Alanı
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 1 And dgvAlanlar.Item("Logo", ForSayac - 1).Value <> Nothing Then
                ' The logo is drawn only when the Logo column names an existing file; otherwise
                ' the field stays blank.
                If System.IO.File.Exists(dgvAlanlar.Item("Logo", ForSayac - 1).Value) Then
                    Dim Logo As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromFile(dgvAlanlar.Item("Logo", ForSayac - 1).Value)

                    Dim Oran As Single
                    ' Oran is the smaller of two ratios: usable area to image size, across and
                    ' down. The usable area is the cells times the step, less 1.233 mm, and taking
                    ' the smaller ratio lets the whole image fit without distortion. With 10
                    ' columns and 5 rows the area is about 116.5 by 56.5 points, so an image
                    ' measuring 200 by 100 gets min(0.58, 0.565) = 0.565.
                    Oran = Math.Min(((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Logo.Width, ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Logo.Height)

                    ' The scaled image is centred in that area by taking half of the space left
                    ' over on each axis.
                    gfx.DrawImage(Logo, SonKareX + (((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Logo.PixelWidth)) / 2, SonKareY + (((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Logo.PixelHeight)) / 2, (Oran * Logo.Width), (Oran * Logo.Height))

                End If
            End If
            '2-Fotoğraf Alanı
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 2 Then
                Dim fotoYol As String
                ' A type 2 field always shows the same placeholder from the Data\Resimler folder
                ' under the start-up path, not an image taken from the row. If that file is
                ' missing, nothing is drawn.
                fotoYol = Application.StartupPath & "\Data\Resimler\default_photo.bmp"
                If System.IO.File.Exists(fotoYol) Then
                    Dim Foto As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromFile(fotoYol)

                    Dim Oran As Single
                    ' Fitted to the field with the same smaller-ratio rule as the logo.
                    Oran = Math.Min(((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Foto.Width, ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Foto.Height)

                    gfx.DrawImage(Foto, SonKareX + (((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Foto.Width)) / 2, SonKareY + (((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Foto.Height)) / 2, (Oran * Foto.PixelWidth), (Oran * Foto.PixelHeight))

                End If
            End If
            '6-Sertifika Metin Alanları
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 5 Then
                Dim strFormat As New PdfSharp.Drawing.XStringFormat

                ' A type 5 field uses the row's FontName, FontSize and FontBold columns instead of
                ' the title font built earlier, and replaces BaslikFont for the rest of this row.
                BaslikFontName = dgvAlanlar.Item("FontName", ForSayac - 1).Value.ToString
                BaslikFontsize = dgvAlanlar.Item("FontSize", ForSayac - 1).Value

                If dgvAlanlar.Item("FontBold", ForSayac - 1).Value = "Evet" Then
                    BaslikFontBoldc = PdfSharp.Drawing.XFontStyle.Bold
                Else
                    BaslikFontBoldc = PdfSharp.Drawing.XFontStyle.Regular
                End If

                BaslikFont = New PdfSharp.Drawing.XFont(BaslikFontName, BaslikFontsize, BaslikFontBoldc)
                ' Here Baslik holds the direction. Dikey draws the text turned to run upward; any
                ' other value draws it horizontally, with its baseline 3 mm below SonKareY.
                If dgvAlanlar.Item("Baslik", ForSayac - 1).Value = "Dikey" Then
                    strFormat.Alignment = PdfSharp.Drawing.XStringAlignment.Near
                    strFormat.LineAlignment = PdfSharp.Drawing.XLineAlignment.Near
                    ' After the -90 degree rotation, drawing at (-SonKareY, SonKareX) maps back to
                    ' the page point (SonKareX, SonKareY). The text starts there and runs up the
                    ' page.
                    gfx.RotateTransform(-90, PdfSharp.Drawing.XMatrixOrder.Append)
                    ' A non-empty MetinAlan prints the text in black; an empty one uses the chosen
                    ' colour brush.
                    If dgvAlanlar.Item("MetinAlan", ForSayac - 1).Value <> "" Then
                        gfx.DrawString(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.Black, -SonKareY, SonKareX, strFormat)
                    Else
                        gfx.DrawString(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, BaslikFont, Firca, -SonKareY, SonKareX, strFormat)
                    End If

                    ' Turning back by 90 degrees is needed; without it every later field in the
                    ' loop would be drawn in rotated coordinates.
                    gfx.RotateTransform(+90, PdfSharp.Drawing.XMatrixOrder.Append)
                Else
                    If dgvAlanlar.Item("MetinAlan", ForSayac - 1).Value <> "" Then
                        gfx.DrawString(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, BaslikFont, PdfSharp.Drawing.XBrushes.Black, SonKareX, SonKareY + (3 * Mm))
                    Else
                        gfx.DrawString(dgvAlanlar.Item("Degerler", ForSayac - 1).Value, BaslikFont, Firca, SonKareX, SonKareY + (3 * Mm))
                    End If

                End If
            End If
            '7-QR Kod Alanı
            If dgvAlanlar.Item("AlanTuru", ForSayac - 1).Value = 6 Then

                ' The QR image encodes a fixed text, not data from the row. It uses byte mode with
                ' UTF-8, error correction level H and 4 pixels per module, black on white.
                Dim qrCodeEncoder = New MessagingToolkit.QRCode.Codec.QRCodeEncoder()
                qrCodeEncoder.QRCodeBackgroundColor = System.Drawing.Color.White
                qrCodeEncoder.QRCodeForegroundColor = System.Drawing.Color.Black
                qrCodeEncoder.CharacterSet = "UTF-8"
                qrCodeEncoder.QRCodeScale = 4
                qrCodeEncoder.QRCodeEncodeMode = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                qrCodeEncoder.QRCodeErrorCorrect = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.H


                Dim strm As New IO.MemoryStream()

                Dim QrResmi As System.Drawing.Image = qrCodeEncoder.Encode("FormMatik")
                ' The bitmap is written as PNG into memory and then disposed. Rewinding the stream
                ' to position 0 lets FromStream read the image from its start.
                QrResmi.Save(strm, System.Drawing.Imaging.ImageFormat.Png)
                QrResmi.Dispose()
                strm.Position = 0



                Dim Logo As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(strm)

                Dim Oran As Single
                ' Fitted and centred in the field the same way as the logo.
                Oran = Math.Min(((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Logo.Width, ((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) / Logo.Height)

                gfx.DrawImage(Logo, SonKareX + (((dgvAlanlar.Item("SutunSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Logo.PixelWidth)) / 2, SonKareY + (((dgvAlanlar.Item("SatirSayisi", ForSayac - 1).Value * 4.233 * Mm) - (1.233 * Mm)) - (Oran * Logo.PixelHeight)) / 2, (Oran * Logo.Width), (Oran * Logo.Height))

            End If

        Next

        ' The save dialog appears only after the whole page is drawn. Cancelling, or getting no
        ' file name back, leaves without writing anything.
        Dim dlg As SaveFileDialog
        dlg = New SaveFileDialog
        dlg.Filter = "PDF Dosyaları|*.pdf"
        dlg.Title = "PDF Kaydet"
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        If dlg.FileName Is Nothing Then Exit Sub

        ' Clearing Err first means only a failure from doc.Save is reported, not one left over
        ' from a drawing step skipped under On Error Resume Next.
        Err.Clear()
        doc.Save(dlg.FileName)
        If Err.Number <> 0 Then
            MsgBox("PDF kaydedilemedi." & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "Hata")
            Exit Sub
        End If
        ' The saved file goes to sbDosyaAc only when Save raised no error.
        sbDosyaAc(dlg.FileName)

    End Sub

End Class
