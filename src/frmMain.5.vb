Imports System.Data.SqlClient
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Drawing.Printing
Imports System.Drawing.Imaging


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Sub sbKareCiz()
        ' Izgara resmi:
        picIzgara.Parent = picForm
        picIzgara.Left = 0
        picIzgara.Top = 0
        picIzgara.Image = Nothing
        picIzgara.Image = New Bitmap(picForm.Image.Width, picForm.Image.Height)
        picIzgara.BackColor = Color.Transparent
        picIzgara.Width = picIzgara.Image.Width
        picIzgara.Height = picIzgara.Image.Height
        Dim G = Graphics.FromImage(picIzgara.Image)
        Dim MyRectangle As Rectangle
        Dim i, j As Integer
        ' Both counts depend on the image size, so picForm.Image must already exist; sbFormYukle
        ' creates it. For example, at 40 px per cm, a height of 1169 gives Round((1169 - 68) /
        ' 16.932) - 1 = 65 - 1 = 64 rows. Math.Round uses banker's rounding, so an exact .5 goes
        ' to the even number.
        MyKareSatirSayisi = Math.Round((picForm.Height - (1.7 * MyPixelPerCmY)) / (0.4233 * MyPixelPerCmY), 0) - 1
        MyKareSutunSayisi = Math.Round((picForm.Width - (1.6483 * MyPixelPerCmY)) / (0.4233 * MyPixelPerCmY), 0)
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
                MyRectangle.Y = (1.115 * MyPixelPerCmY) + (((i - 1) * 0.4233) * MyPixelPerCmY)
                G.DrawRectangle(New Pen(Color.FromArgb(50, Color.Blue)), MyRectangle)
                ' One row is added per square in row-major order, with SatirNo and SutunNo both
                ' starting at 1.
                MyKareTable.Rows.Add()
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("X") = MyRectangle.X
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("Y") = MyRectangle.Y
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("W") = MyRectangle.Width
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("H") = MyRectangle.Height
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("SatirNo") = i
                MyKareTable.Rows(MyKareTable.Rows.Count - 1).Item("SutunNo") = j
            Next
        Next
        G.Dispose()
    End Sub

    Sub sbFormKaydet()
        ' Saving replaces the form's fields: all rows are deleted first and then reinserted one
        ' command at a time. If an insert fails partway, the form keeps only the rows inserted
        ' before it.
        Sorgu = "Delete from Alanlar where form_id like '" & FormIdDizi(cmbFormAdi.SelectedIndex) & "'"
        Dim MyKmt As New SqlCommand(Sorgu, Baglanti)
        ' ExecuteNonQuery needs Baglanti to be open already, unlike SqlDataAdapter.Fill, which
        ' opens a closed connection itself.
        MyKmt.ExecuteNonQuery()
        For i = 1 To dgvAlanlar.Rows.Count
            Sorgu = "Insert into Alanlar(form_id, alan_no, alan_turu, alan_adi, ilk_satir, ilk_sutun, " & _
            "satir_sayisi, sutun_sayisi, degerler, satirdan_oku, baslik, font_name, font_size, font_bold, " & _
            "ilk_numara, logo, metin_alan, golge_kaydir, baslik_font_name, baslik_font_size, baslik_font_bold) values('" & _
            FormIdDizi(cmbFormAdi.SelectedIndex) & "', '" & i & "', " & _
            "@AlanTuru, @AlanAdi, @IlkSatir, @IlkSutun, @SatirSayisi, @SutunSayisi,@Degerler, @SatirdanOku,@Baslik" & _
            ", @FontName, @FontSize, @FontBold, @IlkNumara, @Logo, @MetinAlan,@GolgeKaydir,@BaslikFontName,@BaslikFontSize,@BaslikFontBold)"
            MyKmt = New SqlCommand(Sorgu, Baglanti)
            ' Prefixing with "" turns Nothing or DBNull cells into empty strings.
            MyKmt.Parameters.AddWithValue("@AlanTuru", "" & dgvAlanlar("AlanTuru", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@AlanAdi", "" & dgvAlanlar("AlanAdi", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@IlkSatir", "" & dgvAlanlar("IlkSatir", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@IlkSutun", "" & dgvAlanlar("IlkSutun", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SatirSayisi", "" & dgvAlanlar("SatirSayisi", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SutunSayisi", "" & dgvAlanlar("SutunSayisi", i - 1).Value)
            ' Degerler and Baslik have no "" prefix, so an empty cell is passed with its own value
            ' instead of an empty string.
            MyKmt.Parameters.AddWithValue("@Degerler", dgvAlanlar("Degerler", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@SatirdanOku", "" & dgvAlanlar("SatirdanOku", i - 1).Value)
            MyKmt.Parameters.AddWithValue("@Baslik", dgvAlanlar("Baslik", i - 1).Value)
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
    End Sub

    Sub sbFormYukle()
        ' With nothing selected, FormIdDizi(-1) would throw, so loading stops here.
        If cmbFormAdi.SelectedIndex = -1 Then Exit Sub
        Sorgu = "Select * from Formlar where Id='" & FormIdDizi(cmbFormAdi.SelectedIndex) & "'"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        If dsGenel.Tables(0).Rows.Count > 0 Then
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
        picForm.Image = Nothing
        picForm.Image = New Bitmap(picForm.Width, picForm.Height)
        dgvAlanlar.Rows.Clear()
        Sorgu = "Select * from Alanlar where form_id='" & FormIdDizi(cmbFormAdi.SelectedIndex) & "' order by alan_no"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel, "Alanlar")
        ' Auto-sizing is turned off while rows are added one by one and restored afterwards, so
        ' sizes are measured once rather than after every cell.
        dgvAlanlar.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvAlanlar.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        For i = 1 To dsGenel.Tables(0).Rows.Count
            dgvAlanlar.Rows.Add()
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
        Call sbNavGoster()
        lblDurum.Text = "Toplam Alan Sayısı : " & dgvAlanlar.Rows.Count & " Seçilen Alan Sayısı:" & (dgvAlanlar.SelectedRows.Count)
    End Sub

    Public Sub sbNavGoster()
        ' Taşıma düğmeleri geçerli alanın dört kenarının hemen dışında durur; alan yoksa gizlenir.
        Dim Gorunur As Boolean = dgvAlanlar.CurrentRow IsNot Nothing
        cmdYukariTasi2.Visible = Gorunur
        cmdAsagiTasi2.Visible = Gorunur
        cmdSolaTasi2.Visible = Gorunur
        cmdSagaTasi2.Visible = Gorunur
        If Not Gorunur Then Exit Sub
        sbKareBul(dgvAlanlar.CurrentRow.Cells("IlkSatir").Value, dgvAlanlar.CurrentRow.Cells("IlkSutun").Value)
        Dim AlanW As Integer = (0.4233 * dgvAlanlar.CurrentRow.Cells("SutunSayisi").Value) * MyPixelPerCmX
        Dim AlanH As Integer = (0.4233 * dgvAlanlar.CurrentRow.Cells("SatirSayisi").Value) * MyPixelPerCmY
        cmdYukariTasi2.Left = SonKareX + (AlanW - cmdYukariTasi2.Width) / 2
        cmdYukariTasi2.Top = SonKareY - cmdYukariTasi2.Height
        cmdAsagiTasi2.Left = SonKareX + (AlanW - cmdAsagiTasi2.Width) / 2
        cmdAsagiTasi2.Top = SonKareY + AlanH
        cmdSolaTasi2.Left = SonKareX - cmdSolaTasi2.Width
        cmdSolaTasi2.Top = SonKareY + (AlanH - cmdSolaTasi2.Height) / 2
        cmdSagaTasi2.Left = SonKareX + AlanW
        cmdSagaTasi2.Top = SonKareY + (AlanH - cmdSagaTasi2.Height) / 2
    End Sub

    Private Sub cmdKayit_Click(sender As System.Object, e As System.EventArgs) Handles cmdKayit.Click
        ' Show is modeless and returns at once, so the main form stays disabled until something
        ' enables it again.
        Me.Enabled = False
        frmKyt.Show(Me)
    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel1_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Panel1.SizeChanged

    End Sub
End Class
