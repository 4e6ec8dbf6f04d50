' Prints one optical-form coding page for each selected row of dgvRapor, using the field layout
' held in the rows of dgvAlanlar. The PrintPage handler resumes at SonSatir, skips rows that are
' not selected, and draws every field for the found row: bubbles, logo, photo, text or QR code. It
' then either ends the job or stores the next row and leaves HasMorePages set, so the print
' document raises the handler again. SonSatir and MyFormSayisi carry state from page to page. The
' two trackbars set the vertical and horizontal shift in 0.5 mm steps, save it to settings, and
' the page code reads their values directly.
Imports System.Data.SqlClient
Imports MessagingToolkit.QRCode.Codec
Imports MessagingToolkit.QRCode.Codec.Data
Imports System.IO
Imports System.Management
Imports System.Math
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 1-based number of the dgvRapor row where the next page starts looking; it is moved past the
    ''' printed row at the end of each page.
    ''' </summary>
    Dim SonSatir As Long
    Dim SonSinav As Integer
    ''' <summary>
    ''' Number of forms printed so far in the job; it is compared with the selected row count to
    ''' stop, so it must start at zero for each print job.
    ''' </summary>
    Dim MyFormSayisi As Integer

    ''' <summary>
    ''' Draws exactly one form per call, because every path through the row loop leaves the sub
    ''' after the first selected row is drawn.
    ''' </summary>
    Private Sub pdKodlama_PrintPage(ByVal sender As Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdKodlama.PrintPage

        ' With this in effect, any statement that fails is skipped and drawing carries on, so one
        ' bad font, file or value loses only that element rather than the page.
        On Error Resume Next

        Dim MyFontName As String
        Dim MyFontSize As Single
        Dim MyFontStyle As FontStyle
        Dim MyFont As Font

        '-- Deneme Kısıtlaması
        Dim OO As New COwnerRegistration
        ' The stored key is split on "-" and its first four parts are joined to form the key
        ' passed to IsKeyOK.
        Dim ll() As String = GetSetting("FormMatik", "Settings", "Kyt", "").ToString.Split("-")

        Dim OwnerKey As String = ll(0) & ll(1) & ll(2) & ll(3)
        Dim SutunAdedi, SatirAdedi As Integer

        ' When the registration check fails, "DEMO" is tiled in gray under the form content,
        ' inside a 50-unit margin.
        If OO.IsKeyOK(OwnerKey, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = False Then
            ' Columns are counted by the text's width and the loop steps by 2, so a word fills
            ' every other slot; e.g. width 800 and a 70-unit word give 700/70 = 10 slots, at x =
            ' 50, 190, 330, 470, 610.
            SutunAdedi = CInt((myPrintableAreaWidth - 100) / e.Graphics.MeasureString("DEMO", New System.Drawing.Font("Arial", 18, FontStyle.Bold)).Width)

            For i = 1 To SutunAdedi Step 2


                ' Rows are also counted and spaced by the word's width, not its height, so the
                ' tiling is square.
                SatirAdedi = CInt((myPrintableAreaHeight - 100) / e.Graphics.MeasureString("DEMO", New System.Drawing.Font("Arial", 18, FontStyle.Bold)).Width)

                For j = 1 To SatirAdedi Step 2
                    e.Graphics.DrawString("DEMO", New Font("Arial", 18, FontStyle.Bold), _
                                                Brushes.Gray, (i - 1) * e.Graphics.MeasureString("DEMO", New System.Drawing.Font("Arial", 18, FontStyle.Bold)).Width + 50, _
                                                (j - 1) * e.Graphics.MeasureString("DEMO", New System.Drawing.Font("Arial", 18, FontStyle.Bold)).Width + 50)

                Next
            Next
        End If
        OO = Nothing


        ' Page units per centimetre on each axis; every centimetre offset and size below is
        ' multiplied by these.
        MyPixelPerCmX = 39.38095238095238
        MyPixelPerCmY = 39.36026936026936

        ' Defaults to another page; each exit path below clears it when no further selected row
        ' remains.
        e.HasMorePages = True



        ' A 1-based row number, so rows are read at index myrow - 1.
        For myrow = CInt(SonSatir) To dgvRapor.Rows.Count

            ' Moves forward to the next selected row; when it reaches the last row, more pages are
            ' turned off even if that row is selected, and the check below then decides whether to
            ' draw it.
            While Not dgvRapor.Rows(myrow - 1).Selected
                myrow = myrow + 1

                If myrow = dgvRapor.Rows.Count Then
                    e.HasMorePages = False
                    Exit While
                End If
            End While

            ' The last row is drawn only if it is selected; otherwise the job ends without an
            ' empty page.
            If myrow = dgvRapor.Rows.Count And dgvRapor.Rows(myrow - 1).Selected = False Then
                e.HasMorePages = False
                Exit Sub
            End If


            Dim myalan, iSutun, iSatir As Integer
            Dim Daire As Rectangle

            Dim MyX As Double
            Dim MyY As Double

            Dim Firca As Brush
            Dim Renk As Color
            Dim Kalem As Pen
            If cmbOnizlemeRenk.SelectedIndex = 0 Then
                Firca = MyFirca
                Renk = MyRenk
                Kalem = MyKalem
            Else
                Firca = Brushes.Black
                Renk = Color.Black
                Kalem = Pens.Black
            End If


            ' Counted before the fields are drawn, so the check after the field loop includes this
            ' form.
            MyFormSayisi = MyFormSayisi + 1
            '------------ Kodlamalar
            For myalan = 1 To dgvAlanlar.Rows.Count  ' Alan tablo sayısı alana göre döngü


                ' The Baslik font columns build MyFont, while the text fields below take their
                ' font from the separate FontName columns.
                MyFontName = dgvAlanlar.Item("BaslikFontName", (myalan - 1)).Value.ToString
                MyFontSize = dgvAlanlar.Item("BaslikFontSize", (myalan - 1)).Value

                If dgvAlanlar.Item("BaslikFontBold", (myalan - 1)).Value = "Evet" Then
                    MyFontStyle = FontStyle.Bold
                Else
                    MyFontStyle = FontStyle.Regular
                End If

                ' The previous field's font is disposed before being replaced, so one Font object
                ' is held at a time.
                If MyFont IsNot Nothing Then MyFont.Dispose()
                MyFont = New Font(MyFontName, MyFontSize, MyFontStyle)

                ' MyX and MyY are the field's top-left corner. Each trackbar step
                ' is 0.05 cm (0.5 mm). Example with pitch 4 (0.4 cm), IlkSutun 3 and trbYatay 2:
                ' 37.35 + 31.50 + 3.94 ≈ 72.8 units.
                MyX = 0.9483 * MyPixelPerCmX + (dgvAlanlar("IlkSutun", (myalan - 1)).Value - 1) * (txtAralik.Value / 10) * MyPixelPerCmX + (trbYatay.Value * 0.5 * MyPixelPerCmX * 0.1)
                MyY = 1.115 * MyPixelPerCmY + (dgvAlanlar("IlkSatir", (myalan - 1)).Value - 1) * (txtAralik.Value / 10) * MyPixelPerCmY + (trbDusey.Value * 0.5 * MyPixelPerCmY * 0.1)

                ' Types 0 and 4 are bubble grids of SatirSayisi by SutunSayisi cells; which
                ' bubbles are filled depends on fncKodlamaVar for this field and row.
                If dgvAlanlar("AlanTuru", myalan - 1).Value = 0 Or dgvAlanlar("AlanTuru", myalan - 1).Value = 4 Then

                    For iSatir = 1 To (dgvAlanlar("SatirSayisi", (myalan - 1)).Value)

                        For iSutun = 1 To (dgvAlanlar("SutunSayisi", (myalan - 1)).Value)

                            ' Each bubble is 0.3 cm across and sits one pitch (txtAralik/10 cm)
                            ' from its neighbours; e.g. pitch 4 and column 3 put it 2 × 0.4 ×
                            ' 39.38 ≈ 31.5 units right of MyX, about 11.8 units wide.
                            Daire = New Rectangle(MyX + Convert.ToDouble((iSutun - 1) * (txtAralik.Value / 10)) * MyPixelPerCmX, _
                                                   MyY + Convert.ToDouble((iSatir - 1) * (txtAralik.Value / 10)) * MyPixelPerCmY, _
                                                   0.3 * MyPixelPerCmX, 0.3 * MyPixelPerCmY)


                            'Kodlama karakteri kontrolü yap
                            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality


                            If fncKodlamaVar(myalan, myrow, iSatir, iSutun) Then
                                e.Graphics.FillEllipse(Brushes.Black, Daire)

                                ' For fields not read from a row, MyYazilacakDeger is written 0.48
                                ' cm above the field, over the column of the filled bubble.
                                If dgvAlanlar("SatirdanOku", myalan - 1).Value = "Hayir" And dgvAlanlar("Baslik", myalan - 1).Value IsNot Nothing Then
                                    e.Graphics.DrawString(MyYazilacakDeger, New Font("Arial", 10, FontStyle.Regular), Brushes.Black, MyX + Convert.ToDouble((iSutun - 1) * (txtAralik.Value / 10)) * MyPixelPerCmX, _
                                                       MyY - 0.48 * MyPixelPerCmY)
                                End If
                            End If

                        Next
                    Next
                End If

                ''Logo kısmı
                If dgvAlanlar("AlanTuru", myalan - 1).Value = 1 And Not dgvAlanlar("Logo", myalan - 1).Value = Nothing Then
                    ' A logo path that is empty or points to no file draws nothing for the field.
                    If File.Exists(dgvAlanlar("Logo", (myalan - 1)).Value) Then
                        Dim logoImage As Image = Image.FromFile(dgvAlanlar("Logo", (myalan - 1)).Value)

                        ' Fits the image to the field box (cells × pitch minus 0.1233 cm) and
                        ' keeps its aspect by taking the smaller ratio. E.g. 5 × 3 cells at 0.4 cm
                        ' give 73.9 × 42.4 units; a 200 × 100 image gets min(0.370, 0.424) = 0.370
                        ' and becomes 74 × 37.
                        Dim resizeFactor As Single = Min((((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / logoImage.Width), (((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / logoImage.Height))
                        Dim newImage As Bitmap = New Bitmap(CInt(resizeFactor * logoImage.Width), CInt(resizeFactor * logoImage.Height))

                        Dim g As Graphics = Graphics.FromImage(newImage)
                        g.DrawImage(logoImage, 0, 0, resizeFactor * logoImage.Width, resizeFactor * logoImage.Height)

                        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        ' Centres the scaled image in the box; in the example above it sits about
                        ' 2.7 units below the top and almost flush left.
                        e.Graphics.DrawImage(newImage, New Point(MyX + ((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - newImage.Width) / 2, MyY + ((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - newImage.Height) / 2))
                        g.Dispose()
                        newImage.Dispose()
                        logoImage.Dispose()

                    End If
                End If


                ''Resim Kısmı
                If dgvAlanlar.Item("AlanTuru", (myalan - 1)).Value = 2 Then
                    ' Rows with no photo stored in the resim column leave the field blank.
                    If dgvRapor.Item("resim", (myrow - 1)).Value Is System.DBNull.Value Then

                    Else
                        Dim MyImage As Image
                        Dim ImageByte() As Byte
                        ImageByte = dgvRapor.Item("resim", (myrow - 1)).Value
                        ' Image.FromStream needs its stream open while the image is used, which is
                        ' why the stream is disposed last, after the image.
                        Dim ImageStream As New MemoryStream(ImageByte)

                        MyImage = System.Drawing.Image.FromStream(ImageStream)

                        Dim resizeFactor As Single = Min((((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / MyImage.Width), (((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / MyImage.Height))

                        Dim newImage As Bitmap = New Bitmap(CInt(resizeFactor * MyImage.Width), _
                                                            CInt(resizeFactor * MyImage.Height))

                        Dim g As Graphics = Graphics.FromImage(newImage)
                        g.DrawImage(MyImage, 0, 0, resizeFactor * MyImage.Width, _
                                    resizeFactor * MyImage.Height)

                        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        e.Graphics.DrawImage(newImage, New Point(MyX + ((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - newImage.Width) / 2, MyY + ((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * (txtAralik.Value / 10) * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - newImage.Height) / 2))
                        g.Dispose()
                        newImage.Dispose()
                        MyImage.Dispose()
                        ImageStream.Dispose()

                    End If

                End If


                ' Type 5 is text from fncMetinBul; Baslik "Dikey" draws it vertically, and any
                ' other value draws it horizontally at the field origin.
                If dgvAlanlar.Item("AlanTuru", (myalan - 1)).Value = 5 Then
                    Dim myStringStyle As New StringFormat()
                    MyFontName = dgvAlanlar.Item("FontName", (myalan - 1)).Value.ToString
                    MyFontSize = dgvAlanlar.Item("FontSize", (myalan - 1)).Value

                    If dgvAlanlar.Item("FontBold", (myalan - 1)).Value = "Evet" Then
                        MyFontStyle = FontStyle.Bold
                    Else
                        MyFontStyle = FontStyle.Regular
                    End If

                    Dim MetinFont As New Font(MyFontName, MyFontSize, MyFontStyle)

                    If dgvAlanlar.Item("Baslik", (myalan - 1)).Value = "Dikey" Then
                        myStringStyle.Alignment = StringAlignment.Near
                        myStringStyle.LineAlignment = StringAlignment.Near

                        ' A -90° rotation maps the drawing point (-MyY, MyX) back to page
                        ' point (MyX, MyY), so the text starts at the field origin and
                        ' runs upward.
                        e.Graphics.RotateTransform(-90, MatrixOrder.Append)
                        e.Graphics.DrawString(fncMetinBul(myalan, myrow), _
                                           MetinFont, Brushes.Black, -MyY, MyX, myStringStyle)

                        ' This undoes the rotation after the rotated draw, otherwise every later
                        ' field on the page would be drawn rotated.
                        e.Graphics.RotateTransform(90, MatrixOrder.Append)

                    Else ' Yatay Metin ise
                        ' Horizontal text needs a MetinAlan value, while the vertical branch above
                        ' draws without that check.
                        If Not dgvAlanlar.Item("MetinAlan", (myalan - 1)).Value = Nothing Then
                            e.Graphics.DrawString(fncMetinBul(myalan, myrow), _
                                               MetinFont, Brushes.Black, MyX, MyY)
                        End If
                    End If

                End If


                ' Type 6 encodes the fncMetinBul text as a QR code in UTF-8 byte mode with the
                ' highest error-correction level.
                If dgvAlanlar.Item("AlanTuru", (myalan - 1)).Value = 6 Then
                    Dim qrUret As New MessagingToolkit.QRCode.Codec.QRCodeEncoder
                    qrUret.QRCodeBackgroundColor = System.Drawing.Color.White
                    qrUret.QRCodeForegroundColor = System.Drawing.Color.Black
                    qrUret.CharacterSet = "UTF-8"
                    qrUret.QRCodeScale = 4
                    qrUret.QRCodeEncodeMode = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                    qrUret.QRCodeErrorCorrect = MessagingToolkit.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.H
                    Dim qrImage As Image = qrUret.Encode(fncMetinBul(myalan, myrow))

                    ' The box here uses a fixed 0.4233 cm per cell instead of the pitch setting,
                    ' and scaling happens in the DrawImage call through its destination rectangle,
                    ' with no intermediate bitmap.
                    Dim resizeFactor As Single = Min((((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX) / qrImage.Width), (((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY) / qrImage.Height))

                    e.Graphics.DrawImage(qrImage, New Rectangle(MyX + ((dgvAlanlar("SutunSayisi", (myalan - 1)).Value) * 0.4233 * MyPixelPerCmX - 0.1233 * MyPixelPerCmX - (resizeFactor * qrImage.Width)) / 2, MyY + ((dgvAlanlar("SatirSayisi", (myalan - 1)).Value) * 0.4233 * MyPixelPerCmY - 0.1233 * MyPixelPerCmY - (resizeFactor * qrImage.Height)) / 2, CInt(resizeFactor * qrImage.Width), CInt(resizeFactor * qrImage.Height)), 0, 0, qrImage.Width, qrImage.Height, GraphicsUnit.Pixel)
                    qrImage.Dispose()
                End If

            Next

            ' The job ends once as many forms as there are selected rows have been drawn, or when
            ' myrow has reached the last row.
            If MyFormSayisi = dgvRapor.SelectedRows.Count Then
                e.HasMorePages = False
                Exit Sub
            End If

            '' increase page
            If Not myrow < dgvRapor.Rows.Count Then
                e.HasMorePages = False
                Exit Sub
            End If

            ' Otherwise the next page starts after this row; leaving HasMorePages True makes the
            ' print document call this handler again.
            If myrow < dgvRapor.Rows.Count Then
                SonSatir = myrow + 1
                Exit Sub
            End If


        Next

        ' Reached only when the loop body never runs, i.e. SonSatir is already beyond the last
        ' row.
        e.HasMorePages = False
        Me.Cursor = Cursors.Default
        Exit Sub


    End Sub

    ''' <summary>
    ''' Each trackbar step is 0.5 mm, shown in the label and used by PrintPage as a 0.05 cm vertical
    ''' shift; e.g. value 4 shows "2 mm" and moves fields about 7.9 units down.
    ''' </summary>
    Private Sub trbDusey_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbDusey.Scroll
        txtDuseyDuzeltme.Text = trbDusey.Value * 0.5 & " mm"
        ' The value is written to settings only while the trackbar has focus.
        If trbDusey.Focused = True Then
            My.Settings.DuseyKaydirma = trbDusey.Value
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Same as the vertical handler but for the horizontal shift, which PrintPage adds to MyX.
    ''' </summary>
    Private Sub trbYatay_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbYatay.Scroll
        txtYatayDuzeltme.Text = trbYatay.Value * 0.5 & " mm"
        If trbYatay.Focused = True Then
            My.Settings.YatayKaydirma = trbYatay.Value
            My.Settings.Save()
        End If
    End Sub

End Class
