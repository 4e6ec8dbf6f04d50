Imports System.Data.SqlClient
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Drawing.Printing
Imports System.Drawing.Imaging


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the clickable square grid over the form picture: it makes a transparent bitmap the
    ''' size of picForm's image, draws one faint outline per square and records each square's pixel
    ''' rectangle in MyKareTable. picForm_Click searches that table for hits, and cmdTasi2_Click
    ''' checks moves against MyKareSatirSayisi and MyKareSutunSayisi. Calling it again replaces the
    ''' previous grid and table.
    ''' </summary>
    Sub sbKareCiz()
        ' Izgara resmi:
        picIzgara.Parent = picForm
        ' Placed at the parent's origin, the grid bitmap lines up pixel for pixel with the form
        ' bitmap, so the square coordinates kept in MyKareTable are also picForm coordinates.
        picIzgara.Left = 0
        picIzgara.Top = 0
        ' The old grid bitmap is disposed before it is replaced, so repeated form loads do not
        ' keep earlier bitmaps alive.
        If picIzgara.Image IsNot Nothing Then picIzgara.Image.Dispose()
        picIzgara.Image = Nothing
        picIzgara.Image = New Bitmap(picForm.Image.Width, picForm.Image.Height)
        ' A new Bitmap starts fully transparent, and with a transparent back colour the form
        ' picture underneath stays visible between the squares.
        picIzgara.BackColor = Color.Transparent
        picIzgara.Width = picIzgara.Image.Width
        picIzgara.Height = picIzgara.Image.Height
        Dim G = Graphics.FromImage(picIzgara.Image)
        Dim MyRectangle As Rectangle
        Dim i, j As Integer
        ' Alpha 50 of 255 gives a light blue outline that does not hide what is drawn on the form.
        Dim Kalem As New Pen(Color.FromArgb(50, Color.Blue))
        ' Both counts depend on the image size, so picForm.Image must already exist; sbFormYukle
        ' creates it. For example, at 40 px per cm, a height of 1169 gives Round((1169 - 68) /
        ' 16.932) - 1 = 65 - 1 = 64 rows. Math.Round uses banker's rounding, so an exact .5 goes
        ' to the even number.
        MyKareSatirSayisi = Math.Round((picForm.Height - (1.7 * MyPixelPerCmY)) / (0.4233 * MyPixelPerCmY), 0) - 1
        ' Columns use a 1.6483 cm margin and, unlike rows, no minus one; at 40 px per cm a width
        ' of 827 gives Round((827 - 65.932) / 16.932) = Round(44.95) = 45 columns.
        MyKareSutunSayisi = Math.Round((picForm.Width - (1.6483 * MyPixelPerCmX)) / (0.4233 * MyPixelPerCmX), 0)
        ' A fresh table replaces the old one each time, so its row and column numbers always match
        ' the grid just drawn.
        MyKareTable = New DataTable
        ' Columns added without a type are String columns, so X, Y, W, H and the row and column
        ' numbers are stored as text and readers must convert them back.
        MyKareTable.Columns.Add("X")
        MyKareTable.Columns.Add("Y")
        MyKareTable.Columns.Add("W")
        MyKareTable.Columns.Add("H")
        MyKareTable.Columns.Add("SatirNo")
        MyKareTable.Columns.Add("SutunNo")
        For i = 1 To MyKareSatirSayisi ' Satır Sayısı
            For j = 1 To MyKareSutunSayisi ' Sütun Sayısı
                MyRectangle = New Rectangle
                MyRectangle.Width = 0.3 * MyPixelPerCmX  ' Genişlik
                MyRectangle.Height = 0.3 * MyPixelPerCmY ' Yükseklik
                ' Squares are 0.3 cm wide and start every 0.4233 cm, so about 0.12 cm of gap
                ' separates neighbours.
                MyRectangle.X = (0.9483 * MyPixelPerCmX) + (((j - 1) * 0.4233) * MyPixelPerCmX)
                ' Rectangle's X, Y, Width and Height are Integers, so the Double results are
                ' rounded: at 40 px per cm the first square sits at X 37.932 → 38 and Y 44.6 → 45,
                ' is 12 by 12, and the second column starts at 54.864 → 55.
                MyRectangle.Y = (1.115 * MyPixelPerCmY) + (((i - 1) * 0.4233) * MyPixelPerCmY)
                ' DrawRectangle draws only the outline, one pixel wider and taller than Width and
                ' Height.
                G.DrawRectangle(Kalem, MyRectangle)
                ' One row is added per square in row-major order, with SatirNo and SutunNo both
                ' starting at 1.
                MyKareTable.Rows.Add()
                ' The stored X, Y, W and H are the rounded Integer values, not the exact
                ' centimetre products.
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("X") = MyRectangle.X
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("Y") = MyRectangle.Y
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("W") = MyRectangle.Width
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("H") = MyRectangle.Height
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("SatirNo") = i
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("SutunNo") = j
            Next
        Next
        ' The pen and Graphics are released once all squares are drawn; the bitmap itself stays
        ' with picIzgara.
        Kalem.Dispose()
        G.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the grid's fields for the selected form back to Alanlar. It reads the form Id through
    ''' cmbFormAdi.SelectedIndex, so callers must make sure a form is selected; each caller here
    ''' either checks this or has just selected one.
    ''' </summary>
    Sub sbFormKaydet()
        ' Saving replaces the form's fields: all rows are deleted first and then reinserted one
        ' command at a time, in one transaction. If an insert fails partway, it is rolled back, the
        ' error is shown and the form keeps the fields it had.
        Dim Islem As SqlTransaction = Baglanti.BeginTransaction()
        Try
        ' Every command below is created with Islem, because SqlClient refuses to run a command
        ' that has no Transaction set on a connection with a pending local transaction.
        Sorgu = "Delete from Alanlar where form_id like '" & FormIdDizi(cmbFormAdi.SelectedIndex) & "'"
        Dim MyKmt As New SqlCommand(Sorgu, Baglanti, Islem)
        ' ExecuteNonQuery needs Baglanti to be open already, unlike SqlDataAdapter.Fill, which
        ' opens a closed connection itself.
        MyKmt.ExecuteNonQuery()
        ' alan_no is written from the row position i, not from the AlanNo cell, so the saved
        ' numbering always runs 1 to n in grid order.
        For i = 1 To dgvAlanlar.Rows.Count
            Sorgu = "Insert into Alanlar(form_id, alan_no, alan_turu, alan_adi, ilk_satir, ilk_sutun, " & _
            "satir_sayisi, sutun_sayisi, degerler, satirdan_oku, baslik, font_name, font_size, font_bold, " & _
            "ilk_numara, logo, metin_alan, golge_kaydir, baslik_font_name, baslik_font_size, baslik_font_bold) values('" & _
            FormIdDizi(cmbFormAdi.SelectedIndex) & "', '" & i & "', " & _
            "@AlanTuru, @AlanAdi, @IlkSatir, @IlkSutun, @SatirSayisi, @SutunSayisi,@Degerler, @SatirdanOku,@Baslik" & _
            ", @FontName, @FontSize, @FontBold, @IlkNumara, @Logo, @MetinAlan,@GolgeKaydir,@BaslikFontName,@BaslikFontSize,@BaslikFontBold)"
            ' A new command per row keeps each row's parameters separate; all of them share the
            ' one transaction.
            MyKmt = New SqlCommand(Sorgu, Baglanti, Islem)
            ' Prefixing with "" turns Nothing or DBNull cells into empty strings.
            MyKmt.Parameters.AddWithValue("@AlanTuru", "" & dgvAlanlar("AlanTuru", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@AlanAdi", "" & dgvAlanlar("AlanAdi", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@IlkSatir", "" & dgvAlanlar("IlkSatir", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@IlkSutun", "" & dgvAlanlar("IlkSutun", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SatirSayisi", "" & dgvAlanlar("SatirSayisi", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SutunSayisi", "" & dgvAlanlar("SutunSayisi", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@Degerler", "" & dgvAlanlar("Degerler", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SatirdanOku", "" & dgvAlanlar("SatirdanOku", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@Baslik", "" & dgvAlanlar("Baslik", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@FontName", "" & dgvAlanlar("FontName", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@FontSize", "" & dgvAlanlar("FontSize", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@FontBold", "" & dgvAlanlar("FontBold", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@IlkNumara", "" & dgvAlanlar("IlkNumara", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@Logo", "" & dgvAlanlar("Logo", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@MetinAlan", "" & dgvAlanlar("MetinAlan", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@GolgeKaydir", "" & dgvAlanlar("GolgeKaydir", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@BaslikFontName", "" & dgvAlanlar("BaslikFontName", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@BaslikFontSize", "" & dgvAlanlar("BaslikFontSize", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@BaslikFontBold", "" & dgvAlanlar("BaslikFontBold", i - 1).Value)
            MyKmt.ExecuteNonQuery()
        Next
        ' The delete becomes permanent only when every insert has succeeded.
        Islem.Commit()
        Catch ex As Exception
            ' The error is reported and not rethrown, so control returns normally to the caller.
            Islem.Rollback()
            MsgBox("Kayıt sırasında bir hata oluştu." & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Hata")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected form: it sizes picForm from the Formlar row, gives it a blank bitmap and
    ''' fills dgvAlanlar from Alanlar. sbKareCiz must run after it, because the grid is measured
    ''' from picForm and its image.
    ''' </summary>
    Sub sbFormYukle()
        ' With nothing selected, FormIdDizi(-1) would throw, so loading stops here.
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        Sorgu = "Select * from Formlar where Id='" & FormIdDizi(cmbFormAdi.SelectedIndex) & "'"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        If dsGenel.Tables(0).Rows.Count > 0 Then
            ' 827 by 1169 is A4's 8.27 by 11.69 inches in hundredths of an inch; A5 uses 585 by
            ' 827, and its landscape case swaps the two.
            If dsGenel.Tables(0).Rows(0).Item("Boyut") = "A4" Then
                picForm.Width = 827
                picForm.Height = 1169
            ElseIf dsGenel.Tables(0).Rows(0).Item("Boyut") = "A5" AndAlso dsGenel.Tables(0).Rows(0).Item("Yatay") = "Evet" Then
                picForm.Width = 827
                picForm.Height = 585
            ElseIf dsGenel.Tables(0).Rows(0).Item("Boyut") = "A5" Then
                picForm.Width = 585
                picForm.Height = 827
            ElseIf dsGenel.Tables(0).Rows(0).Item("Boyut") = "Özel" Then
                ' Dividing by 10 means Genislik and Yukseklik are read as millimetres; 210 at 40
                ' px per cm gives 840 px.
                picForm.Width = (dsGenel.Tables(0).Rows(0).Item("Genislik") * MyPixelPerCmX) / 10
                picForm.Height = (dsGenel.Tables(0).Rows(0).Item("Yukseklik") * MyPixelPerCmY) / 10
            End If
        Else
            ' A missing form row leaves the previous image and grid untouched.
            Exit Sub
        End If
        ' For a Boyut other than A4, A5 or Özel, picForm keeps its previous size, and the steps
        ' below still run.
        If picForm.Image IsNot Nothing Then picForm.Image.Dispose()
        picForm.Image = Nothing
        picForm.Image = New Bitmap(picForm.Width, picForm.Height)
        ' The grid is cleared first, so it shows only the rows read below, and shows none when the
        ' form has no fields.
        dgvAlanlar.Rows.Clear()
        ' Ordering by alan_no puts the rows in the same order that sbFormKaydet turns back into
        ' alan_no on the next save.
        Sorgu = "Select * from Alanlar where form_id='" & FormIdDizi(cmbFormAdi.SelectedIndex) & "' order by alan_no"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        ' The new DataSet holds only this result, so Tables(0) below is the "Alanlar" table.
        sdaGenel.Fill(dsGenel, "Alanlar")
        ' Auto-sizing is turned off while rows are added one by one and restored afterwards, so
        ' sizes are measured once rather than after every cell.
        dgvAlanlar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvAlanlar.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        For i = 1 To dsGenel.Tables(0).Rows.Count
            dgvAlanlar.Rows.Add()
            ' Each value goes into the last row, the one just added.
            dgvAlanlar.Item("AlanNo", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("alan_no")
            dgvAlanlar.Item("AlanAdi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("alan_adi")
            dgvAlanlar.Item("AlanTuru", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("alan_turu")
            dgvAlanlar.Item("IlkSatir", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("ilk_satir")
            dgvAlanlar.Item("IlkSutun", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("ilk_sutun")
            dgvAlanlar.Item("SatirSayisi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("satir_sayisi")
            dgvAlanlar.Item("SutunSayisi", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("sutun_sayisi")
            dgvAlanlar.Item("Degerler", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("degerler")
            dgvAlanlar.Item("SatirdanOku", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("satirdan_oku")
            dgvAlanlar.Item("Baslik", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("baslik")
            dgvAlanlar.Item("Logo", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("logo")
            dgvAlanlar.Item("FontSize", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("font_size")
            dgvAlanlar.Item("FontName", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("font_name")
            dgvAlanlar.Item("FontBold", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("font_bold")
            dgvAlanlar.Item("MetinAlan", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("metin_alan")
            dgvAlanlar.Item("IlkNumara", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("ilk_numara")
            ' A DBNull golge_kaydir is shown as 0; all other columns are copied as they come,
            ' DBNull included.
            dgvAlanlar.Item("GolgeKaydir", dgvAlanlar.Rows.Count - 1).Value = IIf(IsDBNull(dsGenel.Tables(0).Rows(i - 1).Item("golge_kaydir")), 0, dsGenel.Tables(0).Rows(i - 1).Item("golge_kaydir"))
            dgvAlanlar.Item("BaslikFontSize", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("baslik_font_size")
            dgvAlanlar.Item("BaslikFontName", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("baslik_font_name")
            dgvAlanlar.Item("BaslikFontBold", dgvAlanlar.Rows.Count - 1).Value = dsGenel.Tables(0).Rows(i - 1).Item("baslik_font_bold")
        Next
        dgvAlanlar.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgvAlanlar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgvAlanlar.Refresh()
        If dgvAlanlar.Rows.Count > 0 Then
            ' Selecting a cell on the first row only when one exists avoids an out-of-range index
            ' on an empty form.
            dgvAlanlar.CurrentCell = dgvAlanlar.Item("AlanAdi", 0)
        End If
        ' sbNavGoster needs the current cell set above to place the move buttons around the first
        ' field; with no rows it hides them.
        Call sbNavGoster()
        lblDurum.Text = "Toplam Alan Sayısı : " & dgvAlanlar.Rows.Count & " Seçilen Alan Sayısı:" & (dgvAlanlar.SelectedRows.Count)
    End Sub

    ''' <summary>
    ''' Places the four move buttons around the current field. It is called after every change that
    ''' can move or alter the current field, so the buttons follow it.
    ''' </summary>
    Public Sub sbNavGoster()
        ' Taşıma düğmeleri geçerli alanın dört kenarının hemen dışında durur; alan yoksa gizlenir.
        Dim Gorunur As Boolean = dgvAlanlar.CurrentRow IsNot Nothing
        cmdYukariTasi2.Visible = Gorunur
        cmdAsagiTasi2.Visible = Gorunur
        cmdSolaTasi2.Visible = Gorunur
        cmdSagaTasi2.Visible = Gorunur
        If Not Gorunur Then Exit Sub
        ' The positions below start from SonKareX and SonKareY, which are read right after
        ' sbKareBul is given the field's first row and column.
        sbKareBul(dgvAlanlar.CurrentRow.Cells("IlkSatir").Value, dgvAlanlar.CurrentRow.Cells("IlkSutun").Value)
        ' Width and height count the full 0.4233 cm pitch for each square, gap included; 3 columns
        ' at 40 px per cm give 0.4233 × 3 × 40 = 50.796, stored as 51.
        Dim AlanW As Integer = (0.4233 * dgvAlanlar.CurrentRow.Cells("SutunSayisi").Value) * MyPixelPerCmX
        Dim AlanH As Integer = (0.4233 * dgvAlanlar.CurrentRow.Cells("SatirSayisi").Value) * MyPixelPerCmY
        ' Centring: with SonKareX 38, AlanW 51 and a button 20 wide, Left = 38 + 31 / 2 = 53.5,
        ' which rounds to 54.
        cmdYukariTasi2.Left = SonKareX + (AlanW - cmdYukariTasi2.Width) / 2
        cmdYukariTasi2.Top = SonKareY - cmdYukariTasi2.Height
        cmdAsagiTasi2.Left = SonKareX + (AlanW - cmdAsagiTasi2.Width) / 2
        cmdAsagiTasi2.Top = SonKareY + AlanH
        ' The left button ends exactly at the field's left edge, and the right one starts at its
        ' right edge.
        cmdSolaTasi2.Left = SonKareX - cmdSolaTasi2.Width
        cmdSolaTasi2.Top = SonKareY + (AlanH - cmdSolaTasi2.Height) / 2
        cmdSagaTasi2.Left = SonKareX + AlanW
        cmdSagaTasi2.Top = SonKareY + (AlanH - cmdSagaTasi2.Height) / 2
    End Sub

    Private Sub cmdKayit_Click(sender As System.Object, e As System.EventArgs) Handles cmdKayit.Click
        ' Show is modeless and returns at once, so the main form stays disabled until something
        ' enables it again.
        Me.Enabled = False
        ' Passing Me makes the main form the owner of frmKyt.
        frmKyt.Show(Me)
    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel1_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Panel1.SizeChanged

    End Sub

    'Seçimin bittiği kare
    Dim SecimSonSatir As Integer
    ''' <summary>
    ''' Together with SecimSatir and SecimSutun, these hold the picked block of squares; once a
    ''' second click finishes a selection, the start values are never larger than these end values.
    ''' </summary>
    Dim SecimSonSutun As Integer

    Sub sbFormListesi()
        ' cmbFormAdi holds the names and FormIdDizi the Ids at the same index.
        Sorgu = "Select Id, form_adi from Formlar order by form_adi"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        ' Clearing the items drops any selection, and at index -1 cmbFormAdi_SelectedIndexChanged
        ' does nothing, so no form is loaded here.
        cmbFormAdi.Items.Clear()
        ' ReDim takes an upper bound, so the array gets one slot more than there are forms, and
        ' the last slot keeps its default value.
        ReDim FormIdDizi(dsGenel.Tables(0).Rows.Count)
        For i = 1 To dsGenel.Tables(0).Rows.Count
            cmbFormAdi.Items.Add("" & dsGenel.Tables(0).Rows(i - 1).Item("form_adi"))
            FormIdDizi(i - 1) = dsGenel.Tables(0).Rows(i - 1).Item("Id")
        Next
    End Sub

    ''' <summary>
    ''' Reloads the list and selects the form with the given Id. Setting SelectedIndex raises
    ''' cmbFormAdi_SelectedIndexChanged, which loads the form unless the Tag is "Bekle". If the Id
    ''' is not in the array, IndexOf returns -1 and nothing is selected.
    ''' </summary>
    Private Sub sbFormAc(ByVal sFormId As Long)
        Call sbFormListesi()
        cmbFormAdi.SelectedIndex = Array.IndexOf(FormIdDizi, sFormId)
    End Sub

    ''' <summary>
    ''' Runs the full load in a fixed order: sbFormYukle sizes the picture and fills the grid,
    ''' sbKareCiz builds the squares from that picture, then the fields are drawn and any half-made
    ''' selection is cleared.
    ''' </summary>
    Private Sub cmbFormAdi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormAdi.SelectedIndexChanged
        ' "Bekle": the form stays as it is drawn (Farklı Kaydet).
        If cmbFormAdi.SelectedIndex = -1 Or cmbFormAdi.Tag = "Bekle" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call sbFormYukle()
        Call sbKareCiz()
        Call sbAlanCiz()
        ' SecimSatir 0 marks that no selection has been started, which picForm_Click tests.
        SecimSatir = 0
        SecimSutun = 0
        Button1.Visible = False
        Call sbSecimCiz(0, 0, 0, 0)
        Call sbNavGoster()
        ' FormAcildi lets TabPage2_Leave offer a save once a form has been loaded.
        FormAcildi = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Turns clicks on the grid into a block selection: the first click picks a square, the second
    ''' fixes the opposite corner, and Button1 then covers the block so a field can be made from it.
    ''' </summary>
    Private Sub picForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picForm.Click, picIzgara.Click, picAlan.Click, picSecim.Click, lblSatirSutun.Click
        ' The four pictures lie on each other at 0,0, so the mouse point is the same in each;
        ' the label on picSecim counts as the square beneath it.
        If MyKareTable Is Nothing Or Not TypeOf e Is MouseEventArgs Then Exit Sub
        Dim Nokta As Point = CType(e, MouseEventArgs).Location
        ' The label's mouse point is relative to the label, so adding its Location converts it to
        ' the coordinates of the picture beneath.
        If sender Is lblSatirSutun Then Nokta.Offset(lblSatirSutun.Location)
        Dim Kare As DataRow = Nothing
        ' Each hit area reaches one full pitch, 0.4233 cm, from the square's corner, so the gaps
        ' to the right and below a square belong to it; at 40 px per cm the first square covers X
        ' 38 up to 54.93. Points left of or above the first square match nothing. X and Y come
        ' back from the untyped columns as strings and are converted for the comparisons.
        For Each Satir As DataRow In MyKareTable.Rows
            If Nokta.X >= Satir("X") And Nokta.X < Satir("X") + 0.4233 * MyPixelPerCmX And Nokta.Y >= Satir("Y") And Nokta.Y < Satir("Y") + 0.4233 * MyPixelPerCmY Then Kare = Satir
        Next
        If Kare Is Nothing Then Exit Sub
        Dim Bitti As Boolean = False
        ' A new selection starts when none is in progress or when a finished one is still showing
        ' its button.
        If SecimSatir = 0 Or Button1.Visible Then
            ' First click: the selection starts here.
            SecimSatir = Kare("SatirNo")
            SecimSutun = Kare("SutunNo")
            SecimSonSatir = SecimSatir
            SecimSonSutun = SecimSutun
            Button1.Visible = False
        Else
            ' Second click: the selection ends here.
            SecimSonSatir = Math.Max(SecimSatir, CInt(Kare("SatirNo")))
            SecimSonSutun = Math.Max(SecimSutun, CInt(Kare("SutunNo")))
            ' The smaller values become the start and the larger the end, so the corners can be
            ' clicked in any order: a start at row 5, column 7 and a click at row 2, column 3 give
            ' rows 2 to 5 and columns 3 to 7.
            SecimSatir = Math.Min(SecimSatir, CInt(Kare("SatirNo")))
            SecimSutun = Math.Min(SecimSutun, CInt(Kare("SutunNo")))
            Bitti = True
        End If
        sbKareBul(SecimSatir, SecimSutun)
        ' The size reaches from the first square's left edge to the last square's right edge: 5
        ' columns at 40 px per cm give (0.4233 × 4 + 0.3) × 40 = 79.73, stored as 80, and a single
        ' square gives just its own 0.3 cm.
        Dim Alan As New Rectangle(SonKareX, SonKareY, (0.4233 * (SecimSonSutun - SecimSutun) + 0.3) * MyPixelPerCmX, (0.4233 * (SecimSonSatir - SecimSatir) + 0.3) * MyPixelPerCmY)
        ' After a first click, this rectangle is that one square.
        Call sbSecimCiz(Alan.X, Alan.Y, Alan.Width, Alan.Height)
        If Bitti Then
            ' Button1 lies over the finished selection; clicking it makes the field.
            Button1.SetBounds(Alan.X, Alan.Y, Alan.Width, Alan.Height)
            Button1.Visible = True
            Button1.BringToFront()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A new field on the selected squares, with the defaults that the start-up migrations give.
        Dim Yeni As Integer = dgvAlanlar.Rows.Add()
        ' Rows.Add returns the new row's index, so AlanNo becomes one more than that index,
        ' matching the numbering that cmdAlanSil restores and sbFormKaydet saves.
        dgvAlanlar.Item("AlanNo", Yeni).Value = Yeni + 1
        dgvAlanlar.Item("AlanTuru", Yeni).Value = 0
        dgvAlanlar.Item("AlanAdi", Yeni).Value = ""
        dgvAlanlar.Item("IlkSatir", Yeni).Value = SecimSatir
        dgvAlanlar.Item("IlkSutun", Yeni).Value = SecimSutun
        ' The counts are inclusive: rows 2 to 5 give 4.
        dgvAlanlar.Item("SatirSayisi", Yeni).Value = SecimSonSatir - SecimSatir + 1
        dgvAlanlar.Item("SutunSayisi", Yeni).Value = SecimSonSutun - SecimSutun + 1
        dgvAlanlar.Item("Degerler", Yeni).Value = ""
        dgvAlanlar.Item("SatirdanOku", Yeni).Value = "Hayir"
        dgvAlanlar.Item("Baslik", Yeni).Value = ""
        dgvAlanlar.Item("FontName", Yeni).Value = "Arial"
        dgvAlanlar.Item("FontSize", Yeni).Value = 10
        dgvAlanlar.Item("FontBold", Yeni).Value = "Hayir"
        dgvAlanlar.Item("Logo", Yeni).Value = ""
        dgvAlanlar.Item("MetinAlan", Yeni).Value = ""
        dgvAlanlar.Item("IlkNumara", Yeni).Value = 0
        dgvAlanlar.Item("GolgeKaydir", Yeni).Value = 0
        dgvAlanlar.Item("BaslikFontName", Yeni).Value = "Arial"
        dgvAlanlar.Item("BaslikFontSize", Yeni).Value = 10
        dgvAlanlar.Item("BaslikFontBold", Yeni).Value = "Hayir"
        ' Making the new row the only selected row and the current cell lets sbNavGoster place the
        ' move buttons around it.
        dgvAlanlar.ClearSelection()
        dgvAlanlar.CurrentCell = dgvAlanlar.Item("AlanAdi", Yeni)
        dgvAlanlar.Rows(Yeni).Selected = True
        ' Clearing the selection state lets the next grid click start a new block.
        SecimSatir = 0
        SecimSutun = 0
        Button1.Visible = False
        Call sbSecimCiz(0, 0, 0, 0)
        Call sbAlanCiz()
        Call sbNavGoster()
    End Sub

    Private Sub cmdAlanDuzenle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlanDuzenle.Click
        If dgvAlanlar.CurrentCell Is Nothing Then Exit Sub
        ' Passing True selects the whole cell text when editing begins.
        dgvAlanlar.BeginEdit(True)
    End Sub

    Private Sub dgvAlanlar_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlanlar.CellContentClick
        ' Header clicks come with a row index of -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        dgvAlanlar.CurrentCell = dgvAlanlar.Item(e.ColumnIndex, e.RowIndex)
        Call sbAlanCiz()
        Call sbNavGoster()
    End Sub

    Private Sub cmdTasi2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYukariTasi2.Click, cmdAsagiTasi2.Click, cmdSolaTasi2.Click, cmdSagaTasi2.Click
        ' The current field moves one square, never off the grid.
        If dgvAlanlar.CurrentRow Is Nothing Then Exit Sub
        ' Cell values are converted to Integer here, whether they were stored as numbers or as
        ' text.
        Dim Satir As Integer = dgvAlanlar.CurrentRow.Cells("IlkSatir").Value
        Dim Sutun As Integer = dgvAlanlar.CurrentRow.Cells("IlkSutun").Value
        If sender Is cmdYukariTasi2 Then Satir -= 1
        If sender Is cmdAsagiTasi2 Then Satir += 1
        If sender Is cmdSolaTasi2 Then Sutun -= 1
        If sender Is cmdSagaTasi2 Then Sutun += 1
        ' The whole field must stay inside the grid: a 2-row field at row 63 of a 64-row grid
        ' cannot move down, since 63 + 1 + 2 - 1 = 65 > 64. A refused move leaves the cells and
        ' the drawing unchanged.
        If Satir < 1 Or Sutun < 1 Or Satir + dgvAlanlar.CurrentRow.Cells("SatirSayisi").Value - 1 > MyKareSatirSayisi Or Sutun + dgvAlanlar.CurrentRow.Cells("SutunSayisi").Value - 1 > MyKareSutunSayisi Then Exit Sub
        dgvAlanlar.CurrentRow.Cells("IlkSatir").Value = Satir
        dgvAlanlar.CurrentRow.Cells("IlkSutun").Value = Sutun
        Call sbAlanCiz()
        Call sbNavGoster()
    End Sub

    ''' <summary>
    ''' Removes every selected field row, then renumbers the rest and redraws.
    ''' </summary>
    Private Sub cmdAlanSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlanSil.Click
        For Each Satir As DataGridViewRow In dgvAlanlar.SelectedRows
            dgvAlanlar.Rows.Remove(Satir)
        Next
        ' Renumbering closes the gaps: deleting field 2 of 4 leaves 1, 2, 3.
        For i = 1 To dgvAlanlar.Rows.Count
            dgvAlanlar.Item("AlanNo", i - 1).Value = i
        Next
        Call sbAlanCiz()
        Call sbNavGoster()
    End Sub

    Private Sub cmdFormKaydet_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormKaydet.ButtonClick
        ' sbFormKaydet reads FormIdDizi through the selected index, so nothing is saved while no
        ' form is selected.
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        Call sbFormKaydet()
    End Sub

    Private Sub mnuFormFarkliKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormFarkliKaydet.Click
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        Dim FormAdi As String = InputBox("Formun yeni adını yazınız.", "Farklı Kaydet", cmbFormAdi.Text)
        ' InputBox returns an empty string on Cancel, so Cancel and a blank name both stop here.
        If FormAdi.Length = 0 Then Exit Sub
        ' INSERT ... SELECT copies the current form's size settings into a new row under the typed
        ' name; its fields are not copied by this statement.
        Sorgu = "Insert into Formlar (form_adi, boyut, yatay, Genislik, Yukseklik) Select @form_adi, boyut, yatay, Genislik, Yukseklik from Formlar where Id=@Id"
        Dim MyKmt As New SqlCommand(Sorgu, Baglanti)
        MyKmt.Parameters.AddWithValue("@form_adi", FormAdi)
        MyKmt.Parameters.AddWithValue("@Id", FormIdDizi(cmbFormAdi.SelectedIndex))
        MyKmt.ExecuteNonQuery()
        ' The new form's Id is taken as the largest Id in Formlar.
        MyKmt = New SqlCommand("Select max(Id) from Formlar", Baglanti)
        Dim YeniId As Long = MyKmt.ExecuteScalar()
        ' The drawn fields stay and are saved under the new form.
        cmbFormAdi.Tag = "Bekle"
        ' With Tag "Bekle", selecting the new form does not reload it, so the grid still holds the
        ' old form's fields, and sbFormKaydet then writes them under the new Id.
        Call sbFormAc(YeniId)
        cmbFormAdi.Tag = ""
        Call sbFormKaydet()
    End Sub

    Private Sub cmdFormEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormEkle.Click
        Dim FormAdi As String = InputBox("Eklemek istediğiniz formun adını yazınız.", "Form Ekleme")
        ' Cancel returns an empty name, which ends the addition.
        If FormAdi.Length = 0 Then Exit Sub
        ' The comparisons below are exact and case-sensitive, so "a4" is rejected.
        Dim Boyut As String = Trim(InputBox("Formun boyutunu yazınız (A4, A5 veya Özel).", "Form Ekleme", "A4"))
        Dim Yatay As String = "Hayir"
        ' For A4 and A5, Genislik and Yukseklik are stored as 0; sbFormYukle reads them only for
        ' Özel.
        Dim Genislik As Integer = 0
        Dim Yukseklik As Integer = 0
        If Boyut = "A5" Then
            If MsgBox("Form yatay olsun mu?", MsgBoxStyle.YesNo, "Form Ekleme") = MsgBoxResult.Yes Then Yatay = "Evet"
        ElseIf Boyut = "Özel" Then
            ' Val reads the leading number and ignores the rest, so "210mm" gives 210, and text
            ' with no leading number gives 0, which the check below turns away.
            Genislik = Val(InputBox("Formun genişliğini mm olarak yazınız.", "Form Ekleme", "210"))
            Yukseklik = Val(InputBox("Formun yüksekliğini mm olarak yazınız.", "Form Ekleme", "297"))
            If Genislik <= 0 Or Yukseklik <= 0 Then Exit Sub
        ElseIf Boyut <> "A4" Then
            MsgBox("Boyut A4, A5 veya Özel olmalıdır.", MsgBoxStyle.OkOnly, "Uyarı")
            Exit Sub
        End If
        Sorgu = "Insert into Formlar (form_adi, boyut, yatay, Genislik, Yukseklik) values (@form_adi, @boyut, @yatay, @Genislik, @Yukseklik)"
        Dim MyKmt As New SqlCommand(Sorgu, Baglanti)
        MyKmt.Parameters.AddWithValue("@form_adi", FormAdi)
        MyKmt.Parameters.AddWithValue("@boyut", Boyut)
        MyKmt.Parameters.AddWithValue("@yatay", Yatay)
        MyKmt.Parameters.AddWithValue("@Genislik", Genislik)
        MyKmt.Parameters.AddWithValue("@Yukseklik", Yukseklik)
        MyKmt.ExecuteNonQuery()
        MyKmt = New SqlCommand("Select max(Id) from Formlar", Baglanti)
        ' The new row's Id, taken as the largest, is opened at once; ExecuteScalar's Object is
        ' converted to the Long parameter.
        Call sbFormAc(MyKmt.ExecuteScalar())
    End Sub

    Private Sub cmdFormSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormSil.Click
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        If MsgBox(cmbFormAdi.Text & " formunu silmek istediğinize emin misiniz?", MsgBoxStyle.YesNo, "Uyarı") <> MsgBoxResult.Yes Then Exit Sub
        ' The fields are deleted before the form row, each by its own command.
        Dim MyKmt As New SqlCommand("Delete from Alanlar where form_id=@Id", Baglanti)
        MyKmt.Parameters.AddWithValue("@Id", FormIdDizi(cmbFormAdi.SelectedIndex))
        MyKmt.ExecuteNonQuery()
        MyKmt = New SqlCommand("Delete from Formlar where Id=@Id", Baglanti)
        MyKmt.Parameters.AddWithValue("@Id", FormIdDizi(cmbFormAdi.SelectedIndex))
        MyKmt.ExecuteNonQuery()
        ' After this reset, grid clicks exit at once because MyKareTable is Nothing, and
        ' TabPage2_Leave no longer offers a save.
        FormAcildi = False
        MyKareTable = Nothing
        dgvAlanlar.Rows.Clear()
        picForm.Image = Nothing
        picIzgara.Image = Nothing
        picAlan.Image = Nothing
        picSecim.Image = Nothing
        Button1.Visible = False
        ' With no rows left, sbNavGoster hides the move buttons.
        Call sbNavGoster()
        ' The reloaded list no longer holds the deleted form and has nothing selected.
        Call sbFormListesi()
    End Sub

    Private Sub TabPage2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Leave
        ' "Soruldu": Mono raises Leave twice for one change of tab; it is asked once, until the tab is entered again.
        If FormAcildi = False Or cmbFormAdi.SelectedIndex = -1 Or TabPage2.Tag = "Soruldu" Then Exit Sub
        TabPage2.Tag = "Soruldu"
        ' The question is asked at most once per visit to the tab.
        If MsgBox("Formda yaptığınız değişiklikler kaydedilsin mi?", MsgBoxStyle.YesNo, "Uyarı") = MsgBoxResult.Yes Then Call sbFormKaydet()
    End Sub

    Private Sub TabPage2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Enter
        ' Clearing the flag lets the next Leave ask again.
        TabPage2.Tag = ""
    End Sub

    Private Sub cmbFormRenk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormRenk.SelectedIndexChanged
        If cmbFormRenk.SelectedIndex = -1 Then Exit Sub
        ' The chosen colour name is stored with SaveSetting under FormMatik/Ayarlar and then
        ' applied at once.
        SaveSetting("FormMatik", "Ayarlar", "Renk", cmbFormRenk.SelectedItem)
        Call sbRenkAyarla(cmbFormRenk.SelectedItem)
    End Sub

    Private Sub mnuFormAdi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFormAdi.CheckedChanged
        My.Settings.FormBasligiYaz = mnuFormAdi.Checked
        ' The setting is saved at once, so the choice does not wait for the program to close.
        My.Settings.Save()
    End Sub

    Private Sub cmdFormYazdir_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormYazdir.ButtonClick
        ' The page is the form's size: its pixels are hundredths of an inch.
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        ' The PaperSize is named after the form and takes picForm's current size, so the page
        ' follows the loaded form, Özel sizes included.
        pdRapor.DefaultPageSettings.PaperSize = New PaperSize(cmbFormAdi.Text, picForm.Width, picForm.Height)
        ' Margins of 5 are 0.05 inch on each side.
        pdRapor.DefaultPageSettings.Margins = New Margins(5, 5, 5, 5)
        ' Landscape stays off because the width and height already give the orientation, for
        ' example 827 by 585 for a landscape A5.
        pdRapor.DefaultPageSettings.Landscape = False
        ' Bounds is the whole page, so these two values are the paper size with the margins not
        ' subtracted.
        myPrintableAreaHeight = pdRapor.DefaultPageSettings.Bounds.Height
        myPrintableAreaWidth = pdRapor.DefaultPageSettings.Bounds.Width
        cmbOnizlemeRenk.Visible = True
        ppdRapor.Document = pdRapor
        ppdRapor.WindowState = FormWindowState.Maximized
        ' ShowDialog is modal, so this handler returns only when the preview is closed.
        ppdRapor.ShowDialog(Me)
    End Sub

End Class
