' Builds a PDF with one page per selected report row and lets the user save and open it. Each page
' shows the student's marked bubbles, photo, text and QR code, each placed where the selected
' form's fields sit. sbKodlamaPdf reads the page size from the Formlar row of the form chosen in
' cmbFormAdi. It places each dgvAlanlar field on a grid whose pitch is txtAralik millimetres and
' shifts all of them by the trbYatay and trbDusey offsets. It relies on shared form state: it
' writes MyBarkodSayisi per page, reads SonKareX/SonKareY after sbKareBulPdf, reads
' MyYazilacakDeger after fncKodlamaVar, and takes its drawing colours from cmbOnizlemeRenk.
Imports System.Data.SqlClient
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports MessagingToolkit.QRCode.Codec

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toolstrip colour choice for the output: index 0 draws with the preset
    ''' MyXFirca/MyXRenk/MyXKalem, and any other index draws in plain black.
    ''' </summary>
    Dim cmbOnizlemeRenk As ToolStripComboBox

    ''' <summary>
    ''' Draws every page first and only asks for a file name afterwards, so cancelling the dialog
    ''' discards all the drawing work.
    ''' </summary>
    Private Sub sbKodlamaPdf()
        Cursor = Cursors.WaitCursor
        Dim myDoc As New PdfDocument
        myDoc.Info.Title = "FormMatik Optik Form"
        ' Her sayfanın yazıldığı bölüm
        Dim Mm As Double = 2.83465
        Dim Dialog As New SaveFileDialog
        For Each drw As DataGridViewRow In dgvRapor.SelectedRows
            Dim NewPage As PdfPage = myDoc.AddPage()
            ' The query depends only on cmbFormAdi, so each selected row gets the same form
            ' settings; Rows(0) assumes the form exists and throws if it does not.
            Sorgu = "Select * from Formlar where Id=@Id"
            sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
            sdaGenel.SelectCommand.Parameters.AddWithValue("@Id", cmbFormAdi.SelectedValue)
            dsGenel = New DataSet
            sdaGenel.Fill(dsGenel)
            If dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A4" Then
                NewPage.Size = PageSize.A4
                NewPage.Orientation = PageOrientation.Portrait
                ' MyBarkodSayisi is fixed per standard size and orientation; only custom sizes
                ' derive it from the height.
                MyBarkodSayisi = 65
            ElseIf dsGenel.Tables(0).Rows(0).Item("boyut").ToString = "A5" Then
                NewPage.Size = PageSize.A5
                If dsGenel.Tables(0).Rows(0).Item("yatay").ToString = "Evet" Then
                    NewPage.Orientation = PageOrientation.Landscape
                    MyBarkodSayisi = 30
                Else
                    NewPage.Orientation = PageOrientation.Portrait
                    MyBarkodSayisi = 45
                End If
            Else
                ' parametreyle gelen değerlere göre kart size'ı
                Dim GenX As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Genislik")
                Dim GenY As Integer = Mm * dsGenel.Tables(0).Rows(0).Item("Yukseklik")
                NewPage.Width = GenX
                NewPage.Height = GenY
                ' Number of grid rows that fit the custom height. Example: Yukseklik 297 and
                ' Aralik 5 give GenY 842, then (842 - 4.82) / 14.17 ≈ 59.07, which rounds to 59,
                ' and minus 1 gives 58.
                MyBarkodSayisi = CInt(Math.Round((GenY - (1.7 * Mm)) / (Convert.ToDouble(txtAralik.Value) * Mm), 0) - 1)
            End If
            Dim MyXGraphics As XGraphics = XGraphics.FromPdfPage(NewPage)

            Dim gc As New COwnerRegistration
            ' Three more dashes give the key its four parts even when the setting is empty.
            Dim iPart = Split(GetSetting("FormMatik", "Settings", "Kyt", "").ToString() & "---", "-")
            Dim KeyText As String = iPart(0) & iPart(1) & iPart(2) & iPart(3)
            ' When the stored key does not pass IsKeyOK, gray DEMO text is drawn across the page
            ' before any field content.
            If Not gc.IsKeyOK(KeyText, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) Then
                For I As Integer = 1 To CInt((NewPage.Width.Point - 10) / (MyXGraphics.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width))
                    For k As Integer = 1 To CInt((NewPage.Height.Point - 10) / (MyXGraphics.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width))

                        MyXGraphics.DrawString("DEMO", New XFont("Arial", 18, XFontStyle.Bold), XBrushes.Gray, CInt(I - 1) * MyXGraphics.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width + 12, CInt(k - 1) * MyXGraphics.MeasureString("DEMO", New XFont("Arial", 18, XFontStyle.Bold)).Width + 12)
                        k += 1
                    Next
                    I += 1
                Next
            End If

            gc = Nothing
            Dim Firca As XBrush
            Dim Renk As XColor
            Dim Kalem As XPen
            ' Chosen once per page, so every bubble on the page uses the same pen and brush.
            If cmbOnizlemeRenk.SelectedIndex = 0 Then
                Firca = MyXFirca
                Renk = MyXRenk
                Kalem = MyXKalem
            Else
                Firca = XBrushes.Black
                Renk = XColors.Black
                Kalem = XPens.Black
            End If
            Dim boFontName As String
            Dim boFontsize As Single
            Dim boFontStyle As XFontStyle
            Dim boFont As XFont
            Dim roX As Single
            Dim roY As Single
            Dim sX, sY As Single
            Dim KutuCizgi As XRect
            ' Tanımlana alan varsa döngüye giriliyor.
            If dgvAlanlar.Rows.Count = 0 Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            ' k is 1-based for fncKodlamaVar and fncMetinBul, hence k - 1 when indexing the grid;
            ' drw.Index + 1 likewise passes the student row 1-based.
            For k As Integer = 1 To dgvAlanlar.Rows.Count
                ' alanın font özellikleri bitis*****************************************************************
                ' font name al
                boFontName = dgvAlanlar.Item("BaslikFontName", k - 1).Value.ToString()
                ' font size al
                boFontsize = dgvAlanlar.Item("BaslikFontSize", k - 1).Value
                ' font Bold al
                If dgvAlanlar.Item("BaslikFontBold", k - 1).Value = "Evet" Then
                    boFontStyle = XFontStyle.Bold
                Else
                    boFontStyle = XFontStyle.Regular
                End If
                ' font yarat
                boFont = New XFont(boFontName, boFontsize, boFontStyle)
                ' bitis********************************************************************************************
                ' alanın kutulannacağı sağ üst koşeye git

                ' As the printed coding: the field starts on the Barkod Aralığı pitch from the grid's
                ' first square, and each track bar step shifts every field on the page by 0.5 mm.
                sbKareBulPdf(1, 1)
                ' Example: IlkSutun 3, Aralik 5 and trbYatay 2 give SonKareX + 2·5·2.835 +
                ' 2·0.5·2.835 ≈ SonKareX + 31.18 points.
                roX = SonKareX + (dgvAlanlar.Item("IlkSutun", k - 1).Value - 1) * txtAralik.Value * Mm + trbYatay.Value * 0.5 * Mm
                roY = SonKareY + (dgvAlanlar.Item("IlkSatir", k - 1).Value - 1) * txtAralik.Value * Mm + trbDusey.Value * 0.5 * Mm
                ' Field types 0 and 4 are bubble grids of SatirSayisi by SutunSayisi cells; only
                ' cells that fncKodlamaVar reports as coded for this student are drawn.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 0 _
                Or dgvAlanlar.Item("AlanTuru", k - 1).Value = 4 Then ' Öğrenci No ve Sicil No alanlarını yazıyoruz

                    For r As Integer = 1 To dgvAlanlar.Item("SatirSayisi", k - 1).Value
                        For c As Integer = 1 To dgvAlanlar.Item("SutunSayisi", k - 1).Value
                            ' Each bubble is a 3 mm square placed at the top-left of its cell, so
                            ' a pitch smaller than 3 mm makes neighbouring bubbles overlap.
                            KutuCizgi = New XRect(roX + (c - 1) * txtAralik.Value * Mm, roY + (r - 1) * txtAralik.Value * Mm, 3 * Mm, 3 * Mm)
                            If fncKodlamaVar(k, drw.Index + 1, r, c) = True Then
                                MyXGraphics.DrawEllipse(Kalem, Firca, KutuCizgi)
                                If dgvAlanlar.Item("SatirdanOku", k - 1).Value = "Hayir" Then
                                    ' The value is written 1.8 mm above the field's top edge, in
                                    ' the column of the marked cell, using MyYazilacakDeger as it
                                    ' stands right after the fncKodlamaVar call.
                                    MyXGraphics.DrawString(MyYazilacakDeger, New XFont("Arial", 10, XFontStyle.Regular), XBrushes.Black, roX + (c - 1) * txtAralik.Value * Mm, roY - 1.8 * Mm)
                                End If
                            End If
                        Next
                    Next

                End If
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 2 Then
                    ' Type 2 is the student photo, stored as bytes in the report grid's resim
                    ' column; a DBNull leaves the field empty.
                    If Not dgvRapor.Item("resim", drw.Index).Value Is DBNull.Value Then
                        Dim resim As XImage
                        Dim fotoceviri() As Byte = dgvRapor.Item("resim", drw.Index).Value
                        Dim strm As New MemoryStream(fotoceviri)
                        resim = XImage.FromStream(strm)
                        Dim z As Single
                        ' One scale factor for both axes keeps the aspect ratio while fitting the
                        ' field box less 1.233 mm. Example: 4 × 5 cells at 5 mm against a 100-unit
                        ' square image give min(53.2/100, 67.4/100) = 0.532, and the leftover
                        ' height is split evenly to centre it.
                        z = Math.Min((dgvAlanlar.Item("SutunSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm) / resim.Width, (dgvAlanlar.Item("SatirSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm) / resim.Height)
                        MyXGraphics.DrawImage(resim, CDbl(roX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm - z * resim.Width) / 2)), CDbl(roY + ((dgvAlanlar.Item("SatirSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm - z * resim.Height) / 2)), z * resim.PixelWidth, z * resim.PixelHeight)
                    End If
                End If

                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 5 Then ' Öğrenci no ve sicil no alanının dışındaki alanları yazıyoruz.
                    Dim sC As New XStringFormat
                    boFontName = dgvAlanlar.Item("FontName", k - 1).Value.ToString()
                    boFontsize = dgvAlanlar.Item("FontSize", k - 1).Value
                    If dgvAlanlar.Item("FontBold", k - 1).Value = "Evet" Then
                        boFontStyle = XFontStyle.Bold
                    Else
                        boFontStyle = XFontStyle.Regular
                    End If

                    ' font yarat
                    boFont = New XFont(boFontName, boFontsize, boFontStyle)
                    ' Eğer alan dikey ise
                    If dgvAlanlar.Item("Baslik", k - 1).Value = "Dikey" Then
                        sC.Alignment = XStringAlignment.Near
                        sC.LineAlignment = XLineAlignment.Near
                        ' Rotating by -90 makes the text run bottom to top; in the rotated frame
                        ' the point (roX, roY) becomes (-roY, roX).
                        MyXGraphics.RotateTransform(-90, XMatrixOrder.Append)
                        ' Alanı yazıyoruz.
                        If dgvAlanlar.Item("MetinAlan", k - 1).Value <> "" Then
                            MyXGraphics.DrawString(fncMetinBul(k, drw.Index + 1), boFont, XBrushes.Black, -roY, roX, sC)
                        End If
                        ' Undoing the rotation before the next field matters, because the
                        ' transform persists on MyXGraphics for the rest of the page.
                        MyXGraphics.RotateTransform(90, XMatrixOrder.Append)
                    Else
                        If dgvAlanlar.Item("MetinAlan", k - 1).Value <> "" Then

                            ' The string is drawn at baseline roY + 3 mm, so it sits inside the
                            ' field's first row rather than above it.
                            MyXGraphics.DrawString(fncMetinBul(k, drw.Index + 1), boFont, XBrushes.Black, roX, roY + 3 * Mm)
                        End If

                    End If


                End If
                ' Type 6 encodes the field's text as a QR code with high error correction, then
                ' renders it to PNG in memory.
                If dgvAlanlar.Item("AlanTuru", k - 1).Value = 6 Then ' Barkot oluşturuyoruz.
                    Dim qrEncoder As New QRCodeEncoder()
                    qrEncoder.QRCodeBackgroundColor = System.Drawing.Color.White
                    qrEncoder.QRCodeForegroundColor = System.Drawing.Color.Black
                    qrEncoder.CharacterSet = "UTF-8"
                    qrEncoder.QRCodeScale = 4
                    qrEncoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
                    qrEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.H
                    Dim QR As New System.IO.MemoryStream
                    Dim QrResmi As System.Drawing.Image = qrEncoder.Encode(fncMetinBul(k, drw.Index + 1))
                    QrResmi.Save(QR, System.Drawing.Imaging.ImageFormat.Png)
                    QrResmi.Dispose()
                    ' Rewinding the stream is required because Save leaves the position at the end
                    ' and XImage would otherwise read nothing.
                    QR.Position = 0
                    Dim imgG As XImage = XImage.FromStream(QR)
                    Dim z As Single
                    ' Fitted and centred in the field box in the same way as the photo.
                    z = Math.Min((dgvAlanlar.Item("SutunSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm) / imgG.Width, (dgvAlanlar.Item("SatirSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm) / imgG.Height)
                    sX = roX + ((dgvAlanlar.Item("SutunSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm - z * imgG.PixelWidth) / 2)
                    sY = roY + ((dgvAlanlar.Item("SatirSayisi", k - 1).Value * txtAralik.Value * Mm - 1.233 * Mm - z * imgG.PixelHeight) / 2)
                    MyXGraphics.DrawImage(imgG, sX, sY, z * imgG.Width, z * imgG.Height)

                End If

            Next
        Next

        Cursor = Cursors.Default
        Dialog.Filter = "PDF Dosyaları|*.pdf"
        Dialog.Title = "PDF Kaydet"
        If Dialog.ShowDialog(Me) = DialogResult.OK Then
            If Not Dialog.FileName Is Nothing Then
                ' A successful save is followed by sbDosyaAc on the same path.
                myDoc.Save(Dialog.FileName)

                sbDosyaAc(Dialog.FileName)
            End If
        End If
    End Sub
End Class
