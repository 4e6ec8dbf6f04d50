' Paints one page of a form layout: a grey DEMO watermark when the stored key fails its check, the
' form name, a column of short black bars down the left margin, and then each row of dgvAlanlar as
' a field drawn at the grid cell that sbKareBul resolves. Each grid row is one field, and its
' AlanTuru value picks how it is drawn: 0 and 4 get bubble grids with stripes, frames, title bands
' and row numbers, 3 gets a frame, 1 and 2 get a scaled image, 5 gets plain or rotated text, and 6
' gets a QR code. Positions are centimetre offsets multiplied by MyPixelPerCmX and MyPixelPerCmY,
' with 0.4233 cm as the step between neighbouring cells. The handler shares state with the rest of
' the form through those scale fields, the colour objects, the menu check marks and the SonKareX
' and SonKareY pair.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Management
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs for each page that pdRapor raises and draws everything onto e.Graphics. It never sets
    ''' e.HasMorePages, which stays False, so a print job produces a single page.
    ''' </summary>
    Private Sub pdRapor_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdRapor.PrintPage
        ' After this statement any runtime error, such as a missing grid column or a value that
        ' will not convert, makes execution continue at the next statement. A failing step
        ' therefore leaves that piece off the page instead of stopping the print.
        On Error Resume Next

        Dim myfontname As String
        Dim myfontSize As Single
        Dim myfontstyle As FontStyle
        Dim myfont As Font

        Dim kytControl As New COwnerRegistration
        ' The stored key is read from the application's registry settings and split on dashes. Its
        ' first four parts are joined without separators and then checked by IsKeyOK, together
        ' with the LicNo setting and MySrn.
        Dim splittedKyt() As String = GetSetting("FormMatik", "Settings", "Kyt", "").ToString.Split("-")
        Dim sForm As String = ""
        sForm = splittedKyt(0) & splittedKyt(1) & splittedKyt(2) & splittedKyt(3)
        ' When the check fails, the grey grid is painted first so later drawing lands on top of
        ' it. Both loops step by two text widths and start 50 pixels in. For example, a printable
        ' width of 800 and a text width of 70 give a limit of 10, so dI takes 1, 3, 5, 7 and 9 and
        ' the words sit at x = 50, 190, 330, 470 and 610. The vertical step also uses the measured
        ' width, not the height.
        If kytControl.IsKeyOK(sForm, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = False Then

            Dim dI As Integer
            Dim dJ As Integer
            For dI = 1 To (myPrintableAreaWidth - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width Step 2
                For dJ = 1 To (myPrintableAreaHeight - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width Step 2
                    e.Graphics.DrawString("DEMO", New Font("Arial", 18, FontStyle.Bold), Brushes.Gray, (dI - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50, (dJ - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width + 50)
                Next
            Next
        End If
        kytControl = Nothing

        ' This is the first margin bar: 0.5 cm from the left, 1.2 cm down, 0.35 by 0.13 cm.
        ' Rectangle takes integers, so each Double here is rounded; with 40 pixels per cm the bar
        ' sits at (20, 48) and is 14 by 5 pixels.
        Dim myRectangle As Rectangle = New Rectangle(0.5 * MyPixelPerCmX, 1.2 * MyPixelPerCmY, 0.35 * MyPixelPerCmX, 0.13 * MyPixelPerCmY)
        Dim Renk As System.Drawing.Color
        Dim Firca As Brush
        Dim Kalem As Pen

        ' Index 0 keeps the form's own colour objects, and any other choice draws titles, frames
        ' and text in black. Renk also feeds the translucent stripe and letter colours further
        ' down.
        If cmbOnizlemeRenk.SelectedIndex = 0 Then
            Firca = MyFirca
            Renk = MyRenk
            Kalem = MyKalem

        Else
            Firca = Brushes.Black
            Renk = Color.Black
            Kalem = Pens.Black
        End If

        ' The form name is centred across myPrintableAreaWidth by subtracting its measured width
        ' and halving the rest, at a fixed 15 pixels from the top.
        If mnuFormAdi.Checked = True Then 'Form adı basılsın, gizlenmesi istenmemiş ise
            e.Graphics.DrawString(cmbFormAdi.Text, New Font("Arial", 12, FontStyle.Bold), Firca, (myPrintableAreaWidth - e.Graphics.MeasureString(cmbFormAdi.Text, New Font("Arial", 12, FontStyle.Bold)).Width) / 2, 15)

        End If

        Dim aI As Integer
        Dim aJ As Integer
        Dim aT As Integer
        Dim br As Rectangle
        Dim kareX As Single
        Dim kareY As Single

        ' Hiding the bars only skips drawing them; fields are still placed at the same positions.
        If mnuBarkodGizle.Checked = True Then
            'do-nothing
        Else
            'varsayılanlar
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            e.Graphics.DrawRectangle(Pens.Black, myRectangle)
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            e.Graphics.FillRectangle(System.Drawing.Brushes.Black, myRectangle)

            'şeritler
            For aI = 1 To MyKareSatirSayisi - 1
                ' One more bar is drawn for each remaining grid row, each 0.4233 cm below the
                ' previous one, so MyKareSatirSayisi gives that many bars in total. With 40 pixels
                ' per cm the second bar starts at 48 + 16.93, which rounds to 65.
                myRectangle = New Rectangle(0.5 * MyPixelPerCmX, 1.2 * MyPixelPerCmY + aI * 0.4233 * MyPixelPerCmY, 0.35 * MyPixelPerCmX, 0.13 * MyPixelPerCmY)

                e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                e.Graphics.DrawRectangle(Pens.Black, myRectangle)
                e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                e.Graphics.FillRectangle(System.Drawing.Brushes.Black, myRectangle)

            Next

        End If

        ' With no field rows the page ends here, after the watermark, form name and bars are
        ' drawn.
        If Me.dgvAlanlar.Rows.Count = 0 Then
            Exit Sub
        End If

        ' aI counts from 1 while grid indexes are zero based, which is why every cell read uses aI
        ' - 1.
        For aI = 1 To Me.dgvAlanlar.Rows.Count
            myfontname = Me.dgvAlanlar.Item("BaslikFontName", aI - 1).Value.ToString
            myfontSize = Me.dgvAlanlar.Item("BaslikFontSize", aI - 1).Value
            If Me.dgvAlanlar.Item("BaslikFontBold", aI - 1).Value = "Evet" Then
                myfontstyle = FontStyle.Bold
            Else

                myfontstyle = FontStyle.Regular
            End If
            ' This font comes from the Baslik font columns and is used for the field's title band;
            ' text fields build their own font later.
            myfont = New Font(myfontname, myfontSize, myfontstyle)

            ' The field's top-left pixel position is read from SonKareX and SonKareY right after
            ' this call, so for each field the call has to come before those reads.
            sbKareBul(Me.dgvAlanlar.Item("IlkSatir", aI - 1).Value, Me.dgvAlanlar.Item("IlkSutun", aI - 1).Value)

            kareX = SonKareX 'global değişken olduğundan bir başkasına atanmadığında değişebilir
            kareY = SonKareY 'global değişken olduğundan bir başkasına atanmadığında değişebilir


            'Alanın arka plan rengini göster
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 0 Or Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 Then 'Text-Box ise. Karışık dosyadan okunan alanların label+çerçevesi
                ' Alternating translucent stripes, Renk at alpha 15, go behind the bubbles. When
                ' SatirdanOku is Hayir each even column gets a 0.4 cm vertical stripe. If the
                ' field has a title, the stripe starts 0.5 cm higher and is 0.44 cm taller so it
                ' also covers the strip above the cells. A single-column field gets no stripes.
                If Me.dgvAlanlar.Item("SatirdanOku", aI - 1).Value = "Hayir" And Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value > 1 Then
                    For aT = 1 To Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value
                        If aT Mod 2 = 0 Then
                            br = New Rectangle(kareX - 0.05 * MyPixelPerCmX + (aT - 1) * 0.4233 * MyPixelPerCmX, IIf(Len(Me.dgvAlanlar.Item("Baslik", aI - 1).Value) > 0, kareY - 0.5 * MyPixelPerCmY, kareY - 0.05 * MyPixelPerCmY), 0.4 * MyPixelPerCmX, IIf(Len(Me.dgvAlanlar.Item("Baslik", aI - 1).Value) > 0, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY + 0.44 * MyPixelPerCmY, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY))
                            e.Graphics.FillRectangle(New SolidBrush(System.Drawing.Color.FromArgb(15, Renk)), br)
                        End If
                    Next
                End If

                ' When SatirdanOku is Evet each even row gets a horizontal stripe instead, 0.4 cm
                ' tall, starting 0.05 cm above and to the left of the first cell.
                If Me.dgvAlanlar.Item("SatirdanOku", aI - 1).Value = "Evet" And Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value > 1 Then
                    For aJ = 1 To Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value
                        If aJ Mod 2 = 0 Then
                            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 Then 'ise karışık dosyadan okunan alan (özel durum)

                                ' For type 4 the stripe is widened by GolgeKaydir cells. A
                                ' negative value moves the left edge left and adds that many cells
                                ' to the width; a positive value only extends the stripe to the
                                ' right. With 5 columns, GolgeKaydir -2 starts the stripe two
                                ' cells to the left and makes it 7 cells wide, while +2 keeps the
                                ' left edge and also gives 7 cells.
                                If Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value = 0 Then
                                    If Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value < 0 Then
                                        br = New Rectangle(kareX - 0.05 * MyPixelPerCmX + Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value * 0.4233 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY + (aJ - 1) * 0.4233 * MyPixelPerCmY, (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value - Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value) * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.4 * MyPixelPerCmY)
                                    Else
                                        br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY + (aJ - 1) * 0.4233 * MyPixelPerCmY, (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value + Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value) * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.4 * MyPixelPerCmY)
                                    End If

                                Else

                                    ' When IlkNumara is above zero, the stripe starts 0.5 cm left
                                    ' of the cells and is 0.44 cm wider, so it also runs under the
                                    ' row numbers drawn further down.
                                    If Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value < 0 Then
                                        br = New Rectangle(kareX - 0.5 * MyPixelPerCmX + Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value * 0.4233 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY + (aJ - 1) * 0.4233 * MyPixelPerCmY, (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value - Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value) * MyPixelPerCmX * 0.4233 + 0.44 * MyPixelPerCmX, 0.4 * MyPixelPerCmY)
                                    Else
                                        br = New Rectangle(kareX - 0.5 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY + (aJ - 1) * 0.4233 * MyPixelPerCmY, (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value + Me.dgvAlanlar.Item("GolgeKaydir", aI - 1).Value) * MyPixelPerCmX * 0.4233 + 0.44 * MyPixelPerCmX, 0.4 * MyPixelPerCmY)
                                    End If


                                End If
                            Else
                                ' Other field types use a stripe exactly as wide as their columns.
                                br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY + (aJ - 1) * 0.4233 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.4 * MyPixelPerCmY)
                            End If

                            e.Graphics.FillRectangle(New SolidBrush(System.Drawing.Color.FromArgb(15, Renk)), br)
                        End If
                    Next
                End If

                'Metinleri yazdır
                For aJ = 1 To Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value
                    For aT = 1 To Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value
                        ' Each cell is a 0.3 cm circle outlined with Kalem and filled white, with
                        ' one character of Degerler printed inside. With SatirdanOku Hayir the
                        ' character is picked by the row index, so every bubble in row aJ shows
                        ' the same letter; otherwise it is picked by the column index. For
                        ' example, Degerler "ABC" on a 3 by 4 Hayir field prints A across row 1, B
                        ' across row 2 and C across row 3.
                        br = New Rectangle(kareX + (aT - 1) * 0.4233 * MyPixelPerCmX, kareY + (aJ - 1) * 0.4233 * MyPixelPerCmY, 0.3 * MyPixelPerCmX, 0.3 * MyPixelPerCmY)
                        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                        e.Graphics.DrawEllipse(Kalem, br)
                        e.Graphics.FillEllipse(Brushes.White, br)
                        ' Renk is overwritten here with alpha 100, so the letters print
                        ' translucent. Later fields still get alpha-15 stripes because
                        ' FromArgb(15, Renk) replaces the alpha again. Mid returns an empty string
                        ' when the index is past the end of Degerler, which leaves that bubble
                        ' blank.
                        Renk = Color.FromArgb(100, Renk)

                        If Me.dgvAlanlar.Item("SatirdanOku", aI - 1).Value = "Hayir" Then
                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawString(Mid(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, aJ, 1), New Font("Arial", 7), New SolidBrush(Renk), 0.025 * MyPixelPerCmX + kareX + (aT - 1) * 0.4233 * MyPixelPerCmX, kareY + (aJ - 1) * 0.4233 * MyPixelPerCmY + 0.01 * MyPixelPerCmY)
                        Else
                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawString(Mid(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, aT, 1), New Font("Arial", 7), New SolidBrush(Renk), 0.025 * MyPixelPerCmX + kareX + (aT - 1) * 0.4233 * MyPixelPerCmX, kareY + (aJ - 1) * 0.4233 * MyPixelPerCmY + 0.01 * MyPixelPerCmY)

                        End If

                    Next
                Next


            End If 'text-box

            'başlığı göster
            If Len(Me.dgvAlanlar.Item("Baslik", aI - 1).Value) > 0 And (Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 0 Or Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4) Then
                ' A title turns the field into a framed block. For column-wise fields the frame
                ' reaches 0.5 cm above the cells to enclose a write-in strip. That strip is split
                ' by one vertical line at each column boundary and closed by a line along the top
                ' of the cells.
                If Me.dgvAlanlar.Item("SatirdanOku", aI - 1).Value = "Hayir" Then
                    br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.5 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY + 0.45 * MyPixelPerCmY)
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawRectangle(Kalem, br)
                    'çizgiler
                    For aT = 2 To Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value
                        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                        e.Graphics.DrawLine(Kalem, New Point(kareX - 0.065 * MyPixelPerCmX + 0.4233 * (aT - 1) * MyPixelPerCmX, kareY - 0.48 * MyPixelPerCmY), New Point(kareX - 0.065 * MyPixelPerCmX + 0.4233 * (aT - 1) * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY))
                    Next
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawLine(Kalem, New Point(kareX - 0.05 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY), New Point(kareX + Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.07 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY))

                Else 'satırdan okunan alan
                    ' Row-wise fields only get a frame around the cells. It is pushed 0.5 cm left
                    ' and widened by 0.44 cm when numbers are printed to their left.
                    If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 And Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value > 0 Then
                        br = New Rectangle(kareX - 0.5 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 + 0.44 * MyPixelPerCmX, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.02 * MyPixelPerCmY)
                    Else
                        br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.01 * MyPixelPerCmY)

                    End If
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawRectangle(Kalem, br)

                End If


            End If

            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 0 Or Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 Then
                ' A title of a single space still gets the frame above but no title band. The band
                ' is 0.5 cm tall, filled with Firca and carries the title in white, centred by
                ' halving the band width minus the measured text width. With 5 columns and 40
                ' pixels per cm the band is 84.66 - 0.8 = 83.86 pixels wide, so a 40-pixel title
                ' starts about 21.9 pixels in from its left edge.
                If Len(Me.dgvAlanlar.Item("Baslik", aI - 1).Value) > 0 And Me.dgvAlanlar.Item("Baslik", aI - 1).Value <> " " Then
                    If Me.dgvAlanlar.Item("SatirdanOku", aI - 1).Value = "Hayir" Then
                        ' For column-wise fields the band sits 1.0 cm above the cells, on top of
                        ' the write-in strip framed earlier.
                        br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 1.0 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.5 * MyPixelPerCmY)
                        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                        e.Graphics.DrawRectangle(Kalem, br)
                        e.Graphics.FillRectangle(Firca, br)
                        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                        e.Graphics.DrawString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont, Brushes.White, New Point(kareX - 0.05 * MyPixelPerCmX + ((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont).Width) / 2, kareY - 0.95 * MyPixelPerCmY))
                    Else
                        ' Row-wise fields put the band directly above the cells, 0.55 cm up.
                        ' Numbered type 4 fields widen it to cover the number column as well.
                        If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 And Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value > 0 Then
                            br = New Rectangle(kareX - 0.5 * MyPixelPerCmX, kareY - 0.55 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 + 0.44 * MyPixelPerCmX, 0.5 * MyPixelPerCmY)

                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawRectangle(Kalem, br)
                            e.Graphics.FillRectangle(Firca, br)

                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont, Brushes.White, New Point(kareX - 0.5 * MyPixelPerCmX + ((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 + 0.44 * MyPixelPerCmX) - e.Graphics.MeasureString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont).Width) / 2, kareY - 0.5 * MyPixelPerCmY))

                        Else
                            br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.55 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.5 * MyPixelPerCmY)
                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawRectangle(Kalem, br)
                            e.Graphics.FillRectangle(Firca, br)
                            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                            e.Graphics.DrawString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont, Brushes.White, New Point(kareX - 0.05 * MyPixelPerCmX + ((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont).Width) / 2, kareY - 0.5 * MyPixelPerCmY))

                        End If

                    End If
                End If
            End If

            ' Row numbers run from IlkNumara to IlkNumara + SatirSayisi - 1, one per row. Each is
            ' right-aligned 0.01 cm left of the first cell by subtracting its measured width, so
            ' IlkNumara 11 with 3 rows prints 11, 12 and 13.
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 4 And Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value > 0 Then
                For aT = Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value To Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value + Val(Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value) - 1
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawString(aT, New Font("Arial", 9), Firca, New Point(kareX - e.Graphics.MeasureString(aT, New Font("Arial", 9)).Width - 0.01 * MyPixelPerCmX, kareY + (0.4233 * (aT - Me.dgvAlanlar.Item("IlkNumara", aI - 1).Value)) * MyPixelPerCmY))
                Next

            End If


            'Görev Takibi alanları ise
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 3 Then
                ' This field type is an outlined area over its cells, with an optional title band
                ' drawn the same way as above.
                br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.05 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.01 * MyPixelPerCmY)
                e.Graphics.DrawRectangle(Kalem, br)

                If Len(Me.dgvAlanlar.Item("Baslik", aI - 1).Value) > 0 Then
                    br = New Rectangle(kareX - 0.05 * MyPixelPerCmX, kareY - 0.55 * MyPixelPerCmY, Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX, 0.5 * MyPixelPerCmY)
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawRectangle(Kalem, br)
                    e.Graphics.FillRectangle(Firca, br)
                    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
                    e.Graphics.DrawString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont, Brushes.White, New Point(kareX - 0.05 * MyPixelPerCmX + ((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * MyPixelPerCmX * 0.4233 - 0.02 * MyPixelPerCmX) - e.Graphics.MeasureString(Me.dgvAlanlar.Item("Baslik", aI - 1).Value, myfont).Width) / 2, kareY - 0.5 * MyPixelPerCmY))

                End If

                For aJ = Me.dgvAlanlar.Item("IlkSatir", aI - 1).Value To Me.dgvAlanlar.Item("IlkSatir", aI - 1).Value + Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value - 1
                    For aT = Me.dgvAlanlar.Item("IlkSutun", aI - 1).Value To Me.dgvAlanlar.Item("IlkSutun", aI - 1).Value + Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value - 1
                        If aJ <> Me.dgvAlanlar.Item("IlkSatir", aI - 1).Value And aJ <> Me.dgvAlanlar.Item("IlkSatir", aI - 1).Value + Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value - 1 And aT <> Me.dgvAlanlar.Item("IlkSutun", aI - 1).Value And aT <> Me.dgvAlanlar.Item("IlkSutun", aI - 1).Value + Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value - 1 Then

                        End If
                    Next
                Next

            End If

            'Logo ise
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 1 And (Not Me.dgvAlanlar.Item("Logo", aI - 1).Value = Nothing) Then
                ' The image path comes from the Logo column, and a missing file leaves the area
                ' empty.
                If System.IO.File.Exists(Me.dgvAlanlar.Item("Logo", aI - 1).Value) Then

                    Dim LogoImage As Image
                    LogoImage = Image.FromFile(Me.dgvAlanlar.Item("Logo", aI - 1).Value)

                    Dim OraniBoyuna As Single
                    ' The scale factor is the smaller of available width over image width and
                    ' available height over image height, where the available size is the cell
                    ' span minus 0.1233 cm. The image therefore fits without distortion and is
                    ' centred along the axis with leftover space. With 4 columns, 3 rows and 40
                    ' pixels per cm the space is 62.8 by 45.9 pixels, so a 200 by 100 image gets
                    ' factor 0.314, is drawn 62.8 by 31.4 and is moved down about 7.2 pixels.
                    OraniBoyuna = Math.Min(((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / LogoImage.Width), ((Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / LogoImage.Height))
                    e.Graphics.DrawImage(LogoImage, New Rectangle(kareX + (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - OraniBoyuna * LogoImage.Width) / 2, kareY + (Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - OraniBoyuna * LogoImage.Height) / 2, OraniBoyuna * LogoImage.Width, OraniBoyuna * LogoImage.Height), 0, 0, LogoImage.Width, LogoImage.Height, GraphicsUnit.Pixel)
                    ' Image.FromFile keeps the file open until the image is disposed, so it is
                    ' released right after drawing.
                    LogoImage.Dispose()

                End If
            End If

            'Resim ise
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 2 Then
                ' Picture fields always show the same placeholder bitmap from Data\Resimler under
                ' the program folder, fitted the same way as the logo. They are skipped when that
                ' file does not exist.
                If System.IO.File.Exists(Application.StartupPath & "\Data\Resimler\default_photo.bmp") Then
                    Dim PictureImage As Image
                    PictureImage = Image.FromFile(Application.StartupPath & "\Data\Resimler\default_photo.bmp")

                    Dim OraniBoyuna As Single
                    OraniBoyuna = Math.Min(((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / PictureImage.Width), ((Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / PictureImage.Height))
                    e.Graphics.DrawImage(PictureImage, New Rectangle(kareX + (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - OraniBoyuna * PictureImage.Width) / 2, kareY + (Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - OraniBoyuna * PictureImage.Height) / 2, OraniBoyuna * PictureImage.Width, OraniBoyuna * PictureImage.Height), 0, 0, PictureImage.Width, PictureImage.Height, GraphicsUnit.Pixel)
                    PictureImage.Dispose()
                End If
            End If

            'Metin alanı ise
            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 5 Then

                ' Text fields use their own FontName, FontSize and FontBold columns and print
                ' Degerler at the cell position. A non-empty MetinAlan forces black; otherwise
                ' Firca is used.
                Dim sf As New StringFormat()
                myfontname = Me.dgvAlanlar.Item("FontName", aI - 1).Value.ToString
                myfontSize = Me.dgvAlanlar.Item("FontSize", aI - 1).Value
                If Me.dgvAlanlar.Item("FontBold", aI - 1).Value = "Evet" Then
                    myfontstyle = FontStyle.Bold
                Else

                    myfontstyle = FontStyle.Regular
                End If
                myfont = New Font(myfontname, myfontSize, myfontstyle)

                ' A Baslik of Dikey rotates the drawing by -90 degrees, which maps a point (x, y)
                ' to (y, -x). Drawing at (-kareY, kareX) therefore lands at (kareX, kareY), with
                ' the text running upward.
                If Me.dgvAlanlar.Item("Baslik", aI - 1).Value = "Dikey" Then
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Near
                    e.Graphics.RotateTransform(-90, Drawing2D.MatrixOrder.Append)
                    If Me.dgvAlanlar.Item("MetinAlan", aI - 1).Value <> "" Then
                        e.Graphics.DrawString(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, myfont, Brushes.Black, -kareY, kareX, sf)
                    Else
                        e.Graphics.DrawString(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, myfont, Firca, -kareY, kareX, sf)

                    End If
                    ' This undoes the rotation so later fields in the loop are drawn upright. Any
                    ' transform that was set before this field stays.
                    e.Graphics.RotateTransform(90, Drawing2D.MatrixOrder.Append)
                Else
                    If Me.dgvAlanlar.Item("MetinAlan", aI - 1).Value <> "" Then
                        e.Graphics.DrawString(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, myfont, Brushes.Black, kareX, kareY)
                    Else
                        e.Graphics.DrawString(Me.dgvAlanlar.Item("Degerler", aI - 1).Value, myfont, Firca, kareX, kareY)

                    End If

                End If
            End If

            If Me.dgvAlanlar.Item("AlanTuru", aI - 1).Value = 6 Then
                ' QR fields encode the same fixed text each time rather than Degerler, at module
                ' scale 4, in byte mode with UTF-8 and error correction level H. The result is
                ' fitted into the cells with the same scale-and-centre rule as images and disposed
                ' after drawing.
                Dim encoder As New MessagingToolkit.QRCode.Codec.QRCodeEncoder

                encoder.QRCodeBackgroundColor = System.Drawing.Color.White
                encoder.QRCodeForegroundColor = System.Drawing.Color.Black
                encoder.CharacterSet = "UTF-8"
                encoder.QRCodeScale = 4
                encoder.QRCodeEncodeMode = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                encoder.QRCodeErrorCorrect = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.H

                Dim myImage As Image = encoder.Encode("FormMatik")

                Dim OraniBoyuna As Single
                OraniBoyuna = Math.Min(((Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / myImage.Width), ((Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / myImage.Height))
                e.Graphics.DrawImage(myImage, New Rectangle(kareX + (Me.dgvAlanlar.Item("SutunSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - OraniBoyuna * myImage.Width) / 2, kareY + (Me.dgvAlanlar.Item("SatirSayisi", aI - 1).Value * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - OraniBoyuna * myImage.Height) / 2, OraniBoyuna * myImage.Width, OraniBoyuna * myImage.Height), 0, 0, myImage.Width, myImage.Height, GraphicsUnit.Pixel)
                myImage.Dispose()
            End If

        Next


    End Sub
End Class
