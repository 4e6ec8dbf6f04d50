' Builds and prints a student headcount report for the classes checked in a list. The click
' handler turns each checked item into a SQL parameter and fills the shared MyMevcutTable with one
' row per school, class and section. It sets SonSatir to 1 and then either takes the PDF path or
' opens the print preview on pdMevcut. pdMevcut_PrintPage then draws pages from that table,
' resuming each time at SonSatir. Each school starts on its own page, and a page also breaks when
' the drawing position nears the bottom margin.
Imports System.Drawing.Printing

Partial Public Class frmRaporOgrenci
    Inherits System.Windows.Forms.Form

    Private Sub cmdSinifMevcutlari_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSinifMevcutlari.Click
        Me.Cursor = Cursors.WaitCursor

        Dim MySQL As String
        Dim MyListValues As String = ""
        Dim MyListText As String = ""
        Dim li As ListViewItem
        Dim MyListParams As New List(Of String)

        ' Each checked item becomes a value such as "code//class//section", built from its text
        ' and first two subitems. It must match the SQL expression okul_kodu + '//' + sinif + '//'
        ' + sube for the row to be selected.
        For Each li In lstSiniflar.CheckedItems
            MyListValues = MyListValues & IIf(MyListValues.Length > 0, "\\", "") & "@p" & MyListParams.Count
            MyListParams.Add(li.Text & "//" & li.SubItems(1).Text & "//" & li.SubItems(2).Text)
        Next

        ' The placeholders are joined with "\\" while looping, then turned into a comma list for
        ' the IN clause, e.g. "@p0,@p1,@p2"; with no class checked it is '', which matches no row.
        MyListValues = Trim(MyListValues).Replace("\\", ",")
        If MyListValues.Length = 0 Then MyListValues = "''"

        ' DISTINCT gives one row per school, class and section. Mevcut counts the students in that
        ' section and Toplam counts all students of the school. Both counts run over every student
        ' row, not just the selected ones.
        MySQL = "" & _
                "Select distinct Okullar.okul_kodu,Okullar.okul_adi,sinif,sube," & vbNewLine & _
                "                (Select count(*) from Ogrenciler where okul_kodu=Okullar.okul_kodu and sinif=OgrencilerAna.sinif and sube=OgrencilerAna.sube) as Mevcut," & vbNewLine & _
                "                (Select count(*) from Ogrenciler where okul_kodu=Okullar.okul_kodu) as Toplam from Ogrenciler as OgrencilerAna left join Okullar on OgrencilerAna.okul_kodu=Okullar.okul_kodu where (OgrencilerAna.okul_kodu + '//' + OgrencilerAna.sinif + '//' + OgrencilerAna.sube) in(" & MyListValues & ") order by Okullar.okul_kodu, OgrencilerAna.sinif, OgrencilerAna.sube"

        Dim Data As New SqlClient.SqlDataAdapter(MySQL, Baglanti)

        ' Binds @p0, @p1, … in the same order as the placeholders built above, so the names and
        ' values line up by index.
        For p As Integer = 0 To MyListParams.Count - 1
            Data.SelectCommand.Parameters.AddWithValue("@p" & p, MyListParams(p))
        Next

        ' MyMevcutTable and SonSatir are shared with the PrintPage handler, which reads them after
        ' ShowDialog starts printing.
        MyMevcutTable = New DataTable
        Data.Fill(MyMevcutTable)

        If MyMevcutTable.Rows.Count = 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Seçtiğiniz kriterlere uygun veri bulunamadı.", MsgBoxStyle.OkOnly, "Uyarı")
        Else
            ' SonSatir is a 1-based row index, so the first page starts at Rows(0).
            SonSatir = 1

            If chkPdf.Checked Then
                sbMevcutPdf()
            Else
                ' PaperSize uses hundredths of an inch, so 827 x 1169 is 8.27 x 11.69 inches, the
                ' A4 size.
                pdMevcut.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
                pdMevcut.DefaultPageSettings.Margins = New Margins(5, 5, 5, 5)
                pdMevcut.DefaultPageSettings.Landscape = False

                ' The page height and width saved here drive the page-break test and the watermark
                ' grid in PrintPage.
                myPrintableAreaHeight = pdMevcut.DefaultPageSettings.Bounds.Height
                myPrintableAreaWidth = pdMevcut.DefaultPageSettings.Bounds.Width

                ' Detaching the document and refreshing clears whatever report the preview showed
                ' before pdMevcut is attached.
                ppdRapor.Document = Nothing

                ppdRapor.Refresh()
                cmbOnizlemeRenk.Visible = False

                ppdRapor.Document = pdMevcut
                ppdRapor.SetDesktopLocation(0, 0)

                ppdRapor.WindowState = FormWindowState.Maximized

                MySonRaporTuru = "Mevcut"
                ppdRapor.ShowDialog(Me)

                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub pdMevcut_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdMevcut.PrintPage
        Dim i As Integer
        Dim Y As Integer
        Dim myKYT() As String

        Dim myCor As New COwnerRegistration

        ' The stored key is expected as four dash-separated groups, which are joined without
        ' dashes. Any other group count yields an empty key.
        myKYT = Split(GetSetting("FormMatik", "Settings", "Kyt", "").ToString, "-")
        Dim SettingsKyt As String
        If myKYT.Length <> 4 Then
            SettingsKyt = ""
        Else
            SettingsKyt = myKYT(0) & myKYT(1) & myKYT(2) & myKYT(3)
        End If

        If myCor.IsKeyOK(SettingsKyt, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = False Then
            ' When the key check fails, "DEMO" is tiled over the page. The grid cell is the text's
            ' width in both directions, and Step 2 fills every other cell. For example, on an
            ' 827-wide page with text 70 wide, (827-100)/70 gives 10 columns, so i runs 1, 3, 5,
            ' 7, 9.
            Dim MyColumnCount As Integer = CInt((myPrintableAreaWidth - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width)
            For i = 1 To MyColumnCount Step 2
                Dim MyRowCount As Integer = CInt((myPrintableAreaHeight - 100) / e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width)
                For Y = 1 To MyRowCount Step 2
                    e.Graphics.DrawString("DEMO", New Font("Arial", 18, FontStyle.Bold), Brushes.Gray, ((i - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width) + 50, ((Y - 1) * e.Graphics.MeasureString("DEMO", New Font("Arial", 18, FontStyle.Bold)).Width) + 50)
                Next Y
            Next i
        End If

        myCor = Nothing

        Dim TextBox2Font As Font
        Dim X1 As Integer
        Dim Y1 As Integer

        TextBox2Font = Me.TextBox2.Font

        ' The title is centred by subtracting its measured width from the page width and halving
        ' the result.
        e.Graphics.DrawString("SINIF MEVCUTLARI", New Font("Arial", 14, FontStyle.Bold), Brushes.Black, (myPrintableAreaWidth - e.Graphics.MeasureString("SINIF MEVCUTLARI", New Font("Arial", 14, FontStyle.Bold)).Width) / 2, 30)
        Y1 = CInt(30 + e.Graphics.MeasureString("SINIF MEVCUTLARI", New Font("Arial", 14, FontStyle.Bold)).Height + 20)

        ' The header shows the school of the row at SonSatir. SonOkul remembers that school so the
        ' row loop can stop when the school changes.
        With MyMevcutTable.Rows(SonSatir - 1)
            e.Graphics.DrawString("Okul Kodu:", TextBox2Font, Brushes.Black, New Point(50, Y1))
            X1 = 50 + e.Graphics.MeasureString("Okul Kodu:", TextBox2Font).ToSize.Width
            e.Graphics.DrawString(.Item("okul_kodu").ToString, New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))
            Y1 = Y1 + e.Graphics.MeasureString("Okul Kodu:", TextBox2Font).ToSize.Height

            SonOkul = .Item("okul_kodu")
            e.Graphics.DrawString("Okul Adı:", TextBox2Font, Brushes.Black, New Point(50, Y1))
            X1 = 50 + e.Graphics.MeasureString("Okul Adı:", TextBox2Font).ToSize.Width
            e.Graphics.DrawString(.Item("okul_adi"), New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))

            ' Toplam is right-aligned 50 units from pdRapor's paper width, and its label is drawn
            ' just to its left.
            X1 = pdRapor.DefaultPageSettings.PaperSize.Width - 50 - e.Graphics.MeasureString(.Item("Toplam").ToString, New Font("Arial", 12)).ToSize.Width
            e.Graphics.DrawString(.Item("Toplam").ToString, New Font("Arial", 12), Brushes.Black, New Point(X1, Y1))
            X1 = X1 - (e.Graphics.MeasureString("Toplam:", New Font("Arial", 12)).ToSize.Width)
            e.Graphics.DrawString("Toplam:", TextBox2Font, Brushes.Black, New Point(X1, Y1))

            Y1 = Y1 + e.Graphics.MeasureString("Okul Adı:", New Font("Arial", 12)).ToSize.Height
            e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))

            Y1 = Y1 + 5
            ' TextBox2's text is printed between two rules as the column heading line for the rows
            ' below.
            e.Graphics.DrawString(TextBox2.Text, New Font("Arial", 10, FontStyle.Bold), Brushes.Black, 50, Y1)
            Y1 = CInt(Y1 + e.Graphics.MeasureString(TextBox2.Text, New Font("Arial", 10, FontStyle.Bold)).Height)
            e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))
            Y1 = Y1 + 5
        End With

        ' This is set before the loop so that an early exit on a school change asks for another
        ' page.
        e.HasMorePages = True

        For i = SonSatir To MyMevcutTable.Rows.Count
            ' With On Error Resume Next, a failing statement in a row is skipped and drawing
            ' carries on with the next statement.
            On Error Resume Next

            With MyMevcutTable.Rows(i - 1)
                ' A new school ends the page without drawing this row. SonSatir = i makes the next
                ' page open with that school's header and this row.
                If SonOkul <> .Item("okul_kodu") Then
                    Y1 = Y1 + 30

                    SonSatir = i

                    Exit Sub
                End If

                e.Graphics.DrawString(.Item("sinif"), New Font("Arial", 9), Brushes.Black, 60, Y1)
                e.Graphics.DrawString(.Item("sube"), New Font("Arial", 9), Brushes.Black, 350, Y1)
                e.Graphics.DrawString(.Item("Mevcut"), New Font("Arial", 9), Brushes.Black, 700, Y1)

                Y1 = Y1 + e.Graphics.MeasureString("Salon Adı:", New Font("Arial", 9)).ToSize.Height
                e.Graphics.DrawLine(Pens.Black, New Point(50, Y1), New Point(pdRapor.DefaultPageSettings.PaperSize.Width - 50, Y1))

                Y1 = Y1 + 3

                SonSatir = i

                ' For example, a page height of 1169 breaks once Y1 passes 1099. If this was the
                ' last row, printing stops; otherwise the next page resumes at the following row.
                If Y1 > myPrintableAreaHeight - 70 Then
                    Y1 = Y1 + 30

                    If i = MyMevcutTable.Rows.Count Then
                        e.HasMorePages = False
                        Me.Cursor = Cursors.Default
                    Else
                        SonSatir = i + 1
                    End If

                    Exit Sub
                Else
                    If i = MyMevcutTable.Rows.Count Then
                        Y1 = Y1 + 30
                    End If
                End If
            End With
        Next

        ' Reaching here means the last row was drawn without a school change or a page break, so
        ' the job ends.
        e.HasMorePages = False

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The controls in GroupBox1 are usable only while chkKodlama is checked.
    ''' </summary>
    Private Sub chkKodlama_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKodlama.CheckedChanged
        Me.GroupBox1.Enabled = chkKodlama.Checked
    End Sub
End Class
