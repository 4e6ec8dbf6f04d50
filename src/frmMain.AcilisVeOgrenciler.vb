' Runs the main form's student screen: the startup sequence, the student grid filtered by school,
' class and search text, saving the grid back to the database, and storing students' images. Load
' picks the colour set, checks the license, brings the Alanlar, Okullar, Ogrenciler and Formlar
' tables up to date with statements whose errors are ignored, and then loads the schools and the
' students. The methods share the open connection Baglanti, the query text Sorgu, the student
' adapter sdaOgrenci with dataset dsOgrenci, and the chosen school MyOkulKodu. MyOkulKodu must be
' set before sbSinifYenile or sbSinifGoster run, because both filter on it. While cmbOkul.Tag is
' "Bekle", the school combo's handler does nothing.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports PdfSharp.Pdf
Imports System.Drawing.Printing
Imports System.Drawing
Imports PdfSharp
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.ComponentModel.BackgroundWorker

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a see-through selection rectangle on a new overlay the size of picForm's image, and
    ''' labels it with a row-by-column count. A zero width or height clears the overlay and hides
    ''' the count label.
    ''' </summary>
    Public Sub sbSecimCiz(ByVal sX As Integer, ByVal sY As Integer, ByVal sW As Integer, ByVal sH As Integer)
        Dim Grafik As Graphics
        Dim Konum As Rectangle
        Dim Firca As SolidBrush
        Dim SatirSayisi As Integer
        Dim SutunSayisi As Integer


        ' Disposing the old overlay bitmap before replacing it frees its GDI+ memory. The new
        ' Bitmap starts fully transparent, so only the filled rectangle covers picForm.
        If picSecim.Image IsNot Nothing Then picSecim.Image.Dispose()
        picSecim.Image = Nothing
        picSecim.Parent = picAlan
        picSecim.Left = 0
        picSecim.Top = 0
        ' picForm.Image must be set before this is called, since its size decides the overlay's
        ' size.
        picSecim.Image = New Bitmap(picForm.Image.Width, picForm.Image.Height)

        picSecim.Width = picSecim.Image.Width
        picSecim.Height = picSecim.Image.Height
        picSecim.Left = 0
        picSecim.Top = 0
        picSecim.BringToFront()

        lblSecim.Text = ""
        If sW = 0 Or sH = 0 Then
            lblSatirSutun.Text = ""
            lblSatirSutun.Visible = False
            lblSecim.Text = ""
        Else
            Grafik = Graphics.FromImage(picSecim.Image)
            Konum = New Rectangle
            Konum.X = sX
            Konum.Y = sY
            Konum.Height = sH
            Konum.Width = sW
            Firca = New SolidBrush(Color.FromArgb(100, Color.Red))
            Grafik.FillRectangle(Firca, Konum)
            Firca.Dispose()
            ' CInt rounds to the nearest whole number. Example with MyPixelPerCmY = 100, sY = 150
            ' and sH = 50: (200 - 111.5) / 42.33 = 2.09, which rounds to 2, and adding 1 gives 3.
            ' The column count follows the same steps with the X values.
            SatirSayisi = CInt((sY + sH - 1.115 * MyPixelPerCmY) / (0.4233 * MyPixelPerCmY)) + 1
            SutunSayisi = CInt((sX + sW - 0.9483 * MyPixelPerCmX) / (0.4233 * MyPixelPerCmX)) + 1
            ' The overlay sits at 0,0 of picAlan, so the rectangle's coordinates can be used
            ' directly to put the label in its bottom-right corner.
            lblSatirSutun.Parent = picSecim
            ' The counts shown are measured from SecimSatir and SecimSutun. For example, 3 rows
            ' with SecimSatir = 1 shows as 2.
            lblSatirSutun.Text = (SatirSayisi - SecimSatir) & "x" & (SutunSayisi - SecimSutun)
            lblSatirSutun.Top = sY + sH - lblSatirSutun.Height
            lblSatirSutun.Left = sX + sW - lblSatirSutun.Width
            lblSatirSutun.Visible = True
            lblSecim.Text = "Satır=" & SonKareSatir & " Sütun=" & SonKareSutun & " Satır Sayısı=" & (SatirSayisi - SecimSatir) & " Sütun Sayısı=" & (SutunSayisi - SecimSutun)

            Grafik.Dispose()
        End If
    End Sub



    ''' <summary>
    ''' The order of steps matters: the colours come first, then the license, then the schema
    ''' updates, then the schools. MyOkulKodu has to be known before the students and classes are
    ''' loaded.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        ' These buttons are parented to the overlay so they are drawn above the selection picture.
        Button1.Parent = picSecim
        cmdYukariTasi2.Parent = picSecim
        cmdAsagiTasi2.Parent = picSecim
        cmdSagaTasi2.Parent = picSecim
        cmdSolaTasi2.Parent = picSecim

        Dim MyColor As String
        Me.Text = "FormMatik" & " - " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString

        ' GetSetting returns "" when nothing is stored. The combo then shows empty text, while the
        ' colours fall back to Majenta.
        MyColor = GetSetting("FormMatik", "Ayarlar", "Renk", "")

        cmbFormRenk.Text = MyColor
        If MyColor.Length = 0 Then MyColor = "Majenta"

        Call sbRenkAyarla(MyColor)

        FormAcildi = False

        MyLicSayac = 0

        Dim MyKey2 As String

        Dim SerialPartsArray() As String
        Dim Generator As New COwnerRegistration
        Dim sqlKomutu As SqlCommand
        Try
            ' The stored key must have at least four dash-separated parts. An empty setting or a
            ' shorter key throws an exception, which leaves MyKey2 empty, and the check below then
            ' fails.
            SerialPartsArray = GetSetting("FormMatik", "Settings", "Kyt", "").ToString.Split("-")
            MyKey2 = SerialPartsArray(0) & SerialPartsArray(1) & SerialPartsArray(2) & SerialPartsArray(3)
        Catch ex As Exception
            MyKey2 = ""
        End Try

        fncSrn()
        ' Only a passing check starts Timer1 and hides lblLink. Otherwise the label reads demo and
        ' the link stays as it is.
        If Generator.IsKeyOK(MyKey2, GetSetting("FormMatik", "Settings", "LicNo", ""), MySrn) = True Then
            Timer1.Enabled = True
            lblLisans.Text = "Programı tam sürüm olarak kullanıyorsunuz." & vbCrLf & "Lisans Numarası: " & (GetSetting("FormMatik", "Settings", "LicNo", "").ToString) & vbCrLf & "Seri Numarası: " & MySrn
            lblLink.Visible = False
        Else
            lblLisans.Text = "Program demo sürüm olarak çalışmaktadır."
        End If
        Generator = Nothing

        ' The connection is opened once here and stays open. The queries below and the later
        ' methods use it without opening it again.
        If Baglanti.State = ConnectionState.Closed Then
            Baglanti.Open()
        End If


        ' Each schema step has its own Try, so a failing statement, such as adding a column that
        ' already exists, is skipped and startup goes on. The Update in this block runs only when
        ' the ALTER before it succeeds, which is the first time the column is added.
        Try
            Sorgu = "Alter table Alanlar add golge_kaydir numeric(18) null default 0"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

            Sorgu = "Update Alanlar set golge_kaydir = '" & 0 & "' where isnull(golge_kaydir,0)=0"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try
            Sorgu = "Alter table Alanlar add baslik_font_name varchar(20) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try
            ' This Update has its own Try, so it runs on every start and fills empty font names,
            ' not only after the column is added.
            Sorgu = "Update Alanlar set baslik_font_name = 'Arial' where isnull(baslik_font_name,'')=''"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Alanlar add baslik_font_size numeric(3) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Update Alanlar set baslik_font_size = '10' where isnull(baslik_font_size,0)=0"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Alanlar add baslik_font_bold varchar(5) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Update Alanlar set baslik_font_bold = 'Hayir' where isnull(baslik_font_bold,'')=''"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        ' Creating the table fails quietly on every start after the first one.
        Try
            Sorgu = "CREATE TABLE Okullar (Id INT NOT NULL IDENTITY, okul_kodu NVARCHAR (50)  NULL, okul_adi NVARCHAR (MAX) NULL, PRIMARY KEY CLUSTERED (Id ASC))"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        ' School data kept in the registry is moved into Okullar once. After the insert, both keys
        ' are emptied, so later starts take the Else branch.
        Dim OkulKodu As String = GetSetting("FormMatik", "Rapor", "OkulKodu", "")
        Dim OkulAdi As String = GetSetting("FormMatik", "Rapor", "OkulAdi", "")


        Try
            If (OkulKodu.Length > 0) Then
                Sorgu = "Select count(*) from Okullar where okul_kodu=@okul_kodu"
                sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
                sdaGenel.SelectCommand.Parameters.AddWithValue("@okul_kodu", OkulKodu)
                dsGenel = New DataSet
                sdaGenel.Fill(dsGenel)
                If dsGenel.Tables(0).Rows(0).Item(0) = 0 Then
                    Sorgu = "Insert into Okullar (okul_kodu, okul_adi) values (@okul_kodu, @okul_adi)"
                    sqlKomutu = New SqlCommand(Sorgu, Baglanti)
                    sqlKomutu.Parameters.AddWithValue("@okul_kodu", OkulKodu)
                    sqlKomutu.Parameters.AddWithValue("@okul_adi", OkulAdi)
                    sqlKomutu.ExecuteNonQuery()

                    SaveSetting("FormMatik", "Rapor", "OkulKodu", "")
                    SaveSetting("FormMatik", "Rapor", "OkulAdi", "")
                End If
            Else
                ' With no code in the registry and an empty table, a row with code '0' is added.
                ' This gives the school list below a first row to read.
                Sorgu = "Select count(*) from Okullar"
                sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
                dsGenel = New DataSet
                sdaGenel.Fill(dsGenel)
                If dsGenel.Tables(0).Rows(0).Item(0) = 0 Then
                    Sorgu = "Insert into Okullar (okul_kodu, okul_adi) values ('" & 0 & "',' ')"
                    sqlKomutu = New SqlCommand(Sorgu, Baglanti)
                    sqlKomutu.ExecuteNonQuery()
                End If
            End If


        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Ogrenciler add okul_kodu varchar(20) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            ' Students without a school code are given the moved school's code, or '0', matching
            ' the seed row above.
            If (OkulKodu.Length > 0) Then
                Sorgu = "Update Ogrenciler set okul_kodu = @okul_kodu where isnull(okul_kodu,0)=0"
            Else
                Sorgu = "Update Ogrenciler set okul_kodu = '0' where isnull(okul_kodu,0)=0"
            End If

            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.Parameters.AddWithValue("@okul_kodu", OkulKodu)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try
            Sorgu = "Alter table Formlar add Genislik int null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try


        Try
            Sorgu = "Alter table Formlar add Yukseklik int null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Formlar Alter Column boyut nvarchar(5) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Formlar Alter Column form_adi nvarchar(50) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Try

            Sorgu = "Alter table Formlar Alter Column yatay nvarchar(5) null"
            sqlKomutu = New SqlCommand(Sorgu, Baglanti)
            sqlKomutu.ExecuteNonQuery()

        Catch ex As Exception

        End Try

        Dim X As Integer

        ' The "Bekle" tag stops cmbOkul_SelectedIndexChanged from reloading the grid while the
        ' list is filled and selected here.
        cmbOkul.Tag = "Bekle"
        Sorgu = "Select okul_kodu, okul_adi, okul_kodu + '//' + okul_adi as MyOkul from Okullar order by okul_adi"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)

        ' The first school by name is the default until the saved last-used school is found in the
        ' loop below.
        MyOkulKodu = dsGenel.Tables(0).Rows(0).Item("okul_kodu")
        MyOkulAdi = dsGenel.Tables(0).Rows(0).Item("okul_adi")

        cmbOkul.Text = dsGenel.Tables(0).Rows(0).Item("MyOkul")
        For X = 1 To dsGenel.Tables(0).Rows.Count
            cmbOkul.Items.Add(dsGenel.Tables(0).Rows(X - 1).Item("MyOkul"))
            ' A row matching the saved SonOkulKodu takes over both the selection and
            ' MyOkulKodu/MyOkulAdi.
            If dsGenel.Tables(0).Rows(X - 1).Item("okul_kodu") = GetSetting("FormMatik", "Settings", "SonOkulKodu", "") Then
                cmbOkul.SelectedIndex = X - 1
                MyOkulKodu = dsGenel.Tables(0).Rows(X - 1).Item("okul_kodu")
                MyOkulAdi = dsGenel.Tables(0).Rows(X - 1).Item("okul_adi")
            End If
        Next
        If cmbOkul.Items.Count > 0 And cmbOkul.SelectedIndex = -1 Then cmbOkul.SelectedIndex = 0
        cmbOkul.Tag = ""

        ' Loads only the students of MyOkulKodu. A Nothing code is sent as an empty string.
        Sorgu = "Select * from Ogrenciler where okul_kodu=@okul_kodu order by sinif, sube, no"
        sdaOgrenci = New SqlDataAdapter(Sorgu, Baglanti)
        sdaOgrenci.SelectCommand.Parameters.AddWithValue("@okul_kodu", If(MyOkulKodu, ""))
        ' The command builder derives the insert, update and delete commands from this Select.
        ' sbOgrenciKaydet saves through these commands.
        scbOgrenci = New SqlCommandBuilder(sdaOgrenci)
        sdaOgrenci.Fill(dsOgrenci, "Ogrenciler")
        ' Auto-sizing is off while the columns are made (Mono sizes cells that are not made yet).
        dgvOgrenci.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvOgrenci.DataSource = dsOgrenci.Tables("Ogrenciler").DefaultView
        Call sbResimSutunu(dgvOgrenci, dsOgrenci.Tables("Ogrenciler"), "Resim")
        dgvOgrenci.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        lblDurum.Text = "Listelenen Öğrenci Sayısı: " & dgvOgrenci.Rows.Count & " Seçilen Kayıt Sayısı: " & dgvOgrenci.SelectedRows.Count

        Call sbSutunBasliklari()

        ' Selecting index 0 ("Tümü") raises TsOgrenci_Sinif_SelectedIndexChanged, which reloads
        ' the grid through sbSinifGoster.
        Call sbSinifYenile(True)
        ' The preview window's ToolStrip: Controls(1) on Windows, added where there is none.
        fncOnizlemeAraclari(ppdRapor).Items.Add(cmdOnizlemeYazdir)
        fncOnizlemeAraclari(ppdRapor).Items.Add(cmbOnizlemeRenk)


        ' The colour choices are added after the combo is placed on the preview toolbar. Index 0
        ' selects "Renkli".
        cmbOnizlemeRenk.Items.Add("Renkli")
        cmbOnizlemeRenk.Items.Add("Gri Tonlamalı")

        cmbOnizlemeRenk.SelectedIndex = 0
        cmbOnizlemeRenk.DropDownStyle = ComboBoxStyle.DropDownList
        GetResolution()

        mnuFormAdi.Checked = My.Settings.FormBasligiYaz
        Call sbFormListesi()

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Hides the first and ninth columns and names the seven between them.
    ''' </summary>
    Private Sub sbSutunBasliklari()
        ' Every new binding makes the columns again, so the headers are set after each one.
        ' Columns are addressed by position, so these headers depend on the column order that
        ' Select * returns.
        dgvOgrenci.Columns(0).Visible = False

        dgvOgrenci.Columns(1).HeaderText = "Numara"
        dgvOgrenci.Columns(2).HeaderText = "Adı Soyadı"
        dgvOgrenci.Columns(3).HeaderText = "Sınıf"
        dgvOgrenci.Columns(4).HeaderText = "Şube"
        dgvOgrenci.Columns(5).HeaderText = "Resim"
        dgvOgrenci.Columns(6).HeaderText = "Kimlik No"
        dgvOgrenci.Columns(7).HeaderText = "Tel. No"
        dgvOgrenci.Columns(8).Visible = False
    End Sub

    ''' <summary>
    ''' Sets the shared colour, pen and brush both for GDI+ drawing and for PdfSharp output, so the
    ''' screen and the PDF use the same hue. An unknown name leaves all six values as they were. The
    ''' pens and brushes are shared library instances and must not be disposed.
    ''' </summary>
    Private Sub sbRenkAyarla(ByVal MyColor As String)
        If MyColor = "Majenta" Then
            MyRenk = Color.Magenta
            MyXRenk = PdfSharp.Drawing.XColors.Magenta
            MyKalem = System.Drawing.Pens.Magenta
            MyXKalem = PdfSharp.Drawing.XPens.Magenta
            MyFirca = System.Drawing.Brushes.Magenta
            MyXFirca = PdfSharp.Drawing.XBrushes.Magenta
        End If

        If MyColor = "Yeşil" Then
            MyRenk = Color.Green
            MyKalem = System.Drawing.Pens.Green
            MyFirca = System.Drawing.Brushes.Green
            MyXKalem = PdfSharp.Drawing.XPens.Green
            MyXRenk = PdfSharp.Drawing.XColors.Green
            MyXFirca = PdfSharp.Drawing.XBrushes.Green
        End If

        If MyColor = "Turuncu" Then
            MyRenk = Color.Orange
            MyKalem = System.Drawing.Pens.Orange
            MyFirca = System.Drawing.Brushes.Orange
            MyXKalem = PdfSharp.Drawing.XPens.Orange
            MyXRenk = PdfSharp.Drawing.XColors.Orange
            MyXFirca = PdfSharp.Drawing.XBrushes.Orange
        End If

        If MyColor = "Mavi" Then
            MyRenk = Color.DodgerBlue
            MyKalem = System.Drawing.Pens.DodgerBlue
            MyFirca = System.Drawing.Brushes.DodgerBlue
            MyXKalem = PdfSharp.Drawing.XPens.DodgerBlue
            MyXRenk = PdfSharp.Drawing.XColors.DodgerBlue
            MyXFirca = PdfSharp.Drawing.XBrushes.DodgerBlue
        End If
    End Sub

    ''' <summary>
    ''' The new row takes the current school's code, so it stays in this school's list once saved.
    ''' FindIndex locates the row inside the sorted DefaultView, where its position can differ from
    ''' its index in the table.
    ''' </summary>
    Private Sub Yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yeni.Click
        ' A new student of the school shown; it is typed in the grid and saved with Kaydet.
        Dim Satir As DataRow = dsOgrenci.Tables("Ogrenciler").NewRow
        Satir("okul_kodu") = MyOkulKodu
        dsOgrenci.Tables("Ogrenciler").Rows.Add(Satir)
        dgvOgrenci.Focus()
        dgvOgrenci.CurrentCell = dgvOgrenci.Rows(dsOgrenci.Tables("Ogrenciler").DefaultView.Cast(Of DataRowView).ToList.FindIndex(Function(v) v.Row Is Satir)).Cells("no")
    End Sub

    ''' <summary>
    ''' Passing False rebuilds the class list without selecting "Tümü".
    ''' </summary>
    Private Sub Ekle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ekle.Click
        Call sbOgrenciKaydet()
        Call sbSinifYenile(False)
    End Sub

    ''' <summary>
    ''' Errors fall through. Only Err.Number after the adapter Update decides whether the save
    ''' failed.
    ''' </summary>
    Private Sub sbOgrenciKaydet()
        On Error Resume Next
        If dgvOgrenci.IsCurrentCellInEditMode = True Then
            MsgBox("Düzenleme sırasında kayıt işlemi yapamazsınız.", MsgBoxStyle.OkOnly, "Uyarı")
        Else
            ' Validate commits the value of the cell that has focus to its DataRow before the
            ' update reads the table. Err.Clear then discards any error raised before this point.
            Me.Validate()
            Err.Clear()
            sdaOgrenci.Update(dsOgrenci.Tables("Ogrenciler"))
            ' A failed update leaves the unsaved rows as they are, so they can be mended and saved again.
            If Err.Number <> 0 Then
                MsgBox("Kayıt sırasında bir hata oluştu." & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "Hata")
                Exit Sub
            End If
            ' AcceptChanges runs only after a successful update and marks every row as unchanged.
            dsOgrenci.AcceptChanges()
        End If
    End Sub


    Public Sub sbSinifGoster(ByVal sbSinif As String, ByVal sbSube As String)
        On Error Resume Next
        Dim SinifSube As String
        Dim Adi As String
        Dim SorguSonu As String

        If sbSinif = "Tümü" Then
            SinifSube = ""
        Else
            SinifSube = "sinif=@sinif and sube=@sube"
        End If

        If ToolStripTextBox1.Text = "" Then
            Adi = ""
        Else
            If IsNumeric(ToolStripTextBox1.Text) = True Then
                Adi = " no=@ara "
            Else
                Adi = " adisoyadi like '%' + @ara + '%' "
            End If
        End If

        ' " and" joins the two parts only when both are present. Otherwise, whichever part exists
        ' stands alone.
        SorguSonu = SinifSube & IIf(SinifSube.Length > 0 And Adi.Length > 0, " and", "") & Adi
        If SorguSonu.Length > 0 Then
            SorguSonu = " where okul_kodu=@okul_kodu and " & SorguSonu
        Else
            SorguSonu = " where okul_kodu=@okul_kodu"
        End If

        Sorgu = "Select * from Ogrenciler" & SorguSonu & " order by sinif, sube, no"
        ' A new DataSet replaces the old one, so edits to the previous list that were not saved
        ' are left behind with it.
        dsOgrenci = New DataSet
        If Baglanti.State = ConnectionState.Closed Then
            Baglanti.Open()
        End If
        sdaOgrenci = New SqlDataAdapter(Sorgu, Baglanti)
        ' All four parameters are added whatever the text uses. The search text reaches the server
        ' as a value and never as part of the SQL.
        sdaOgrenci.SelectCommand.Parameters.AddWithValue("@okul_kodu", If(MyOkulKodu, ""))
        sdaOgrenci.SelectCommand.Parameters.AddWithValue("@sinif", If(sbSinif, ""))
        sdaOgrenci.SelectCommand.Parameters.AddWithValue("@sube", If(sbSube, ""))
        sdaOgrenci.SelectCommand.Parameters.AddWithValue("@ara", ToolStripTextBox1.Text)
        ' A new adapter and command builder belong to each new list, so saves always go through
        ' the query that is currently shown.
        scbOgrenci = New SqlCommandBuilder(sdaOgrenci)
        sdaOgrenci.Fill(dsOgrenci, "Ogrenciler")
        ' Auto-sizing is off while the columns are made (Mono sizes cells that are not made yet).
        dgvOgrenci.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgvOgrenci.DataSource = dsOgrenci.Tables("Ogrenciler").DefaultView
        Call sbResimSutunu(dgvOgrenci, dsOgrenci.Tables("Ogrenciler"), "Resim")
        Call sbSutunBasliklari()
        dgvOgrenci.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        lblDurum.Text = "Listelenen Öğrenci Sayısı: " & dgvOgrenci.Rows.Count & " Seçilen Kayıt Sayısı: " & dgvOgrenci.SelectedRows.Count

    End Sub

    ''' <summary>
    ''' Rebuilds the class list as "Tümü" followed by each distinct "sinif//sube" pair of the
    ''' current school, such as "9//A". With True, "Tümü" is selected and the grid reloads. Any
    ''' error restores the cursor and shows a message.
    ''' </summary>
    Public Sub sbSinifYenile(Optional ByVal sbTumunuGoster As Boolean = True)
        On Error GoTo L0
        Me.Cursor = Cursors.WaitCursor
        TsOgrenci_Sinif.Items.Clear()

        Sorgu = "Select distinct(sinif + '//' + sube) as SinifSube from Ogrenciler where okul_kodu=@okul_kodu"
        Dim CMD As New SqlCommand(Sorgu, Baglanti)
        CMD.Parameters.AddWithValue("@okul_kodu", If(MyOkulKodu, ""))
        Dim BaglantiAdaptoru As New SqlDataAdapter(CMD)
        Dim MyDS As New DataSet
        Dim MySatirSayisi As Long
        Dim X As Long
        Dim Satirlar() As DataRow
        BaglantiAdaptoru.Fill(MyDS)

        Satirlar = MyDS.Tables(0).Select()
        TsOgrenci_Sinif.ComboBox.Items.Add("Tümü")
        MySatirSayisi = Satirlar.Count
        For X = 1 To MySatirSayisi
            TsOgrenci_Sinif.ComboBox.Items.Add(Satirlar((X - 1)).Item("SinifSube"))
        Next X
        If sbTumunuGoster = True Then
            TsOgrenci_Sinif.ComboBox.SelectedIndex = 0
        End If

        Me.Cursor = Cursors.Default
        Exit Sub

L0:
        Me.Cursor = Cursors.Default
        MsgBox("Beklenmedik bir hata meydana geldi." & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "Hata")

    End Sub

    ''' <summary>
    ''' Refills the school combo like Load, but checks for an empty table first. Only MyOkulKodu is
    ''' set here, and the "Bekle" tag keeps the grid from reloading.
    ''' </summary>
    Public Sub sbOkulYenile()


        Dim X As Integer

        cmbOkul.Tag = "Bekle"
        Sorgu = "Select okul_kodu, okul_kodu + '//' + okul_adi as MyOkul from Okullar order by okul_adi"
        sdaGenel = New SqlDataAdapter(Sorgu, Baglanti)
        dsGenel = New DataSet
        sdaGenel.Fill(dsGenel)
        cmbOkul.Items.Clear()
        If (dsGenel.Tables(0).Rows.Count > 0) Then
            MyOkulKodu = dsGenel.Tables(0).Rows(0).Item("okul_kodu")
            cmbOkul.Text = dsGenel.Tables(0).Rows(0).Item("MyOkul")
        End If
        For X = 1 To dsGenel.Tables(0).Rows.Count
            cmbOkul.Items.Add(dsGenel.Tables(0).Rows(X - 1).Item("MyOkul"))
            If dsGenel.Tables(0).Rows(X - 1).Item("okul_kodu") = GetSetting("FormMatik", "Settings", "SonOkulKodu", "") Then
                cmbOkul.SelectedIndex = X - 1
                MyOkulKodu = dsGenel.Tables(0).Rows(X - 1).Item("okul_kodu")
            End If
        Next
        If cmbOkul.Items.Count > 0 And cmbOkul.SelectedIndex = -1 Then cmbOkul.SelectedIndex = 0
        cmbOkul.Tag = ""


    End Sub

    ''' <summary>
    ''' Scales the image to fit inside 100x100 without changing its shape, using the smaller of
    ''' 100/width and 100/height. Example: 400x300 gives 0.25 and 0.33, so the result is 100x75. A
    ''' 300x600 image becomes 50x100, and images smaller than 100 are enlarged.
    ''' </summary>
    Private Sub sbResimEkle(ByVal sDosyaYolu As String, ByVal sSatirNo As Long)
        On Error Resume Next
        Dim Ornek As System.Drawing.Image
        Dim Oran As Single
        Dim YeniOrnek As Bitmap
        Dim Grafik As Graphics
        Ornek = System.Drawing.Image.FromFile(sDosyaYolu)
        Oran = (100 / Ornek.Width)
        If Oran >= (100 / Ornek.Height) Then Oran = (100 / Ornek.Height)
        YeniOrnek = New Bitmap(CInt(Oran * Ornek.Width), CInt(Oran * Ornek.Height))
        Grafik = Graphics.FromImage(YeniOrnek)
        Grafik.DrawImage(Ornek, 0, 0, (Oran * Ornek.Width), (Oran * Ornek.Height))
        Grafik.Dispose()
        ' Disposing the source releases the file, which Image.FromFile keeps locked until then.
        Ornek.Dispose()
        ' The student's row gets the image bytes, which the reports decode.
        Dim Akis As New System.IO.MemoryStream
        YeniOrnek.Save(Akis, ImageFormat.Png)
        ' DataBoundItem finds the DataRow behind the grid row however the view is sorted. The row
        ' is only changed in memory until it is saved.
        CType(dgvOgrenci.Rows(sSatirNo).DataBoundItem, DataRowView).Row("resim") = Akis.ToArray
    End Sub

    Private Sub cmbOkul_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOkul.SelectedIndexChanged
        ' The list is being filled; the code sets the school itself.
        If cmbOkul.Tag = "Bekle" Or cmbOkul.SelectedIndex = -1 Then Exit Sub
        ' Splitting into at most two parts keeps any "//" inside the school name. For example,
        ' "12//A//B" gives code "12" and name "A//B".
        Dim OkulParca() As String = Split(cmbOkul.SelectedItem.ToString, "//", 2)
        MyOkulKodu = OkulParca(0)
        MyOkulAdi = OkulParca(1)
        ' The saved code makes the next start select this school.
        SaveSetting("FormMatik", "Settings", "SonOkulKodu", MyOkulKodu)
        Call sbSinifYenile(True)
        Call sbSinifGoster("Tümü", "Tümü")
    End Sub

    Private Sub TsOgrenci_Sinif_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsOgrenci_Sinif.SelectedIndexChanged, ToolStripTextBox1.TextChanged
        ' "sinif//sube", or "Tümü"; the search box applies with the chosen class.
        Dim SinifSube() As String = Split(TsOgrenci_Sinif.ComboBox.SelectedItem & "//", "//")
        If SinifSube(0) = "" Then SinifSube(0) = "Tümü"
        Call sbSinifGoster(SinifSube(0), SinifSube(1))
    End Sub

    Private Sub Sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sil.Click
        ' The rows are only marked as deleted, and the save sends the deletes. The new-row
        ' placeholder has no record behind it.
        If dgvOgrenci.SelectedRows.Count = 0 Then Exit Sub
        If MsgBox("Seçili " & dgvOgrenci.SelectedRows.Count & " öğrenciyi silmek istediğinize emin misiniz?", MsgBoxStyle.YesNo, "Uyarı") <> MsgBoxResult.Yes Then Exit Sub
        For Each Satir As DataGridViewRow In dgvOgrenci.SelectedRows
            If Not Satir.IsNewRow Then CType(Satir.DataBoundItem, DataRowView).Row.Delete()
        Next
        Call sbOgrenciKaydet()
        Call sbSinifYenile(True)
    End Sub

    ''' <summary>
    ''' One handler serves three menu items, telling them apart by sender. The new-row placeholder
    ''' is never selected.
    ''' </summary>
    Private Sub SecimYap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TümünüSeçToolStripMenuItem.Click, SeçimiTemizleToolStripMenuItem.Click, SeçimiTersineÇevirToolStripMenuItem.Click
        For Each Satir As DataGridViewRow In dgvOgrenci.Rows
            If Satir.IsNewRow Then Continue For
            If sender Is TümünüSeçToolStripMenuItem Then Satir.Selected = True
            If sender Is SeçimiTemizleToolStripMenuItem Then Satir.Selected = False
            If sender Is SeçimiTersineÇevirToolStripMenuItem Then Satir.Selected = Not Satir.Selected
        Next
        lblDurum.Text = "Listelenen Öğrenci Sayısı: " & dgvOgrenci.Rows.Count & " Seçilen Kayıt Sayısı: " & dgvOgrenci.SelectedRows.Count
    End Sub

    Private Sub dgvOgrenci_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOgrenci.CellContentClick
        ' Only the Resim cell of a student: the picked image goes in and is saved.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> dgvOgrenci.Columns("Resim").Index Then Exit Sub
        If ofdOgrenci.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Call sbResimEkle(ofdOgrenci.FileName, e.RowIndex)
        Call sbOgrenciKaydet()
    End Sub

    ''' <summary>
    ''' For each student, the pattern is the number followed by ".*". For number 15, that matches
    ''' 15.jpg and 15.png, and each match is loaded in turn, so the last one stays. Students without
    ''' a number are skipped, and one save follows the whole loop.
    ''' </summary>
    Private Sub TopluResimEkleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopluResimEkleToolStripMenuItem.Click
        ' Each listed student gets the file in the folder named after his number.
        If fbdOgrenci.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        For Each Satir As DataGridViewRow In dgvOgrenci.Rows
            If Satir.IsNewRow OrElse IsDBNull(Satir.Cells("no").Value) Then Continue For
            For Each Dosya As String In System.IO.Directory.GetFiles(fbdOgrenci.SelectedPath, Satir.Cells("no").Value & ".*")
                Call sbResimEkle(Dosya, Satir.Index)
            Next
        Next
        Call sbOgrenciKaydet()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' "Tümünü" clears every listed student's image; the other item clears only selected rows. One
    ''' save follows.
    ''' </summary>
    Private Sub ResimSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TümünüToolStripMenuItem.Click, SeçiliResmiToolStripMenuItem.Click
        For Each Satir As DataGridViewRow In dgvOgrenci.Rows
            If Satir.IsNewRow Then Continue For
            If sender Is TümünüToolStripMenuItem Or Satir.Selected Then CType(Satir.DataBoundItem, DataRowView).Row("resim") = DBNull.Value
        Next
        Call sbOgrenciKaydet()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        frmOkullar.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The main form is disabled while the import form is shown modeless, with this form as its
    ''' owner.
    ''' </summary>
    Private Sub ExceldenAl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExceldenAl.Click
        Me.Enabled = False
        frmExcel.Show(Me)
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        Me.Enabled = False
        frmRaporOgrenci.Show(Me)
    End Sub

End Class
