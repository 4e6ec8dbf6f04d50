Imports System.Data.SqlClient
Public Class frmExcel

    Private ExcelDosyaTuru As Integer
    Private Sub frmExcel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.Enabled = True
    End Sub

    Private Sub frmExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        txtDosya.Text = GetSetting("FormMatik", "Sonislem", "ExcelSonDosya", "")
    End Sub
    Private Sub cmdDosya_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDosya.Click
        ExcelDosyaTuru = 0
        ofdExcel.ShowDialog()
    End Sub

    Private Sub ofdExcel_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ofdExcel.FileOk
        If ExcelDosyaTuru = 0 Then
            txtDosya.Text = ofdExcel.FileName
        End If
    End Sub

    Private Sub chkAdiSoyadi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdiSoyadi.CheckedChanged

    End Sub

    Private Sub cmdIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIptal.Click
        Me.Close()
    End Sub

    Private Sub cmdTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTamam.Click
        On Error GoTo hatavarGidon
        Dim i As Integer
        Dim sdosyaAdres As String
        Dim MyOgrenciNo As Long
        Dim MyKimlikNo As String
        Dim MyTelNo As String
        Dim MyAd As String
        Dim MySinif As String
        Dim MySube As String
        Dim MyOkulAdi As String
        Dim MyOkulKodu As String
        Dim EkleSorgu As String
        Dim Sorgu As String
        Dim xlApp ' As excel nesneleri uzun uzadıya
        If Len(txtDosya.Text) < 3 Then
            MsgBox("Lütfen excel dosyasını seçiniz.", MsgBoxStyle.OkOnly, "Uyarı")
            Return
        End If
        sdosyaAdres = Dir(txtDosya.Text)
        If Len(sdosyaAdres) = 0 Then
            MsgBox("Belirtilen dosya bulunamıyor.", MsgBoxStyle.OkOnly, "Uyarı")
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        xlApp = CreateObject("Excel.Application")
        xlApp.Workbooks.Open(txtDosya.Text)
        Me.Cursor = Cursors.WaitCursor
        ' Row 1 holds the headers written by the template, so row i+1 is read. The loop stops at
        ' the first row whose column A is empty, so at most rows 2 to 65001 are imported.
        For i = 1 To 65000 'max satiraskadar
            'satir sayisi-----------------------------'---------------------------ilk hücreye bakılır
            If Len(Trim(xlApp.Range("A" & (i + 1)).value)) = 0 Then    'sart kontrolu yapılır geldiginde A boş
                Exit For    'ise for donguden cikilir ve fonkisyon kapanmadan cikiyor
            End If

            'satirindaki okul adi ve okul kodu bilgilerinin al 
            If chkOkul.Checked Then
                MyOkulAdi = Trim(xlApp.Range("I" & (i + 1)).value)

                MyOkulKodu = Trim(xlApp.Range("H" & (i + 1)).value)
                ' With school data taken from the file, a row with an empty school code in H is
                ' skipped, but the loop goes on to the next row.
                If MyOkulKodu.Length = 0 Then Continue For

                Sorgu = "Select count(*) from Okullar Where okul_kodu=@okul_kodu"
                Dim da As New SqlClient.SqlDataAdapter(Sorgu, Baglanti)
                da.SelectCommand.Parameters.AddWithValue("@okul_kodu", MyOkulKodu)
                Dim dt As New DataTable
                da.Fill(dt)
                ' An unknown school code is added to Okullar before any student rows that refer to
                ' it are written.
                If dt.Rows(0).Item(0) = 0 Or IsDBNull(dt.Rows(0).Item(0)) Then
                    Sorgu = "Insert into Okullar(okul_kodu,okul_adi) values(@okul_kodu,@okul_adi)"
                    Dim OkulKomutu As New SqlClient.SqlCommand(Sorgu, Baglanti)
                    OkulKomutu.Parameters.AddWithValue("@okul_kodu", MyOkulKodu)
                    OkulKomutu.Parameters.AddWithValue("@okul_adi", MyOkulAdi)
                    OkulKomutu.ExecuteNonQuery()
                End If


            Else
                ' Without the file option, every row goes to the school in Module1.MyOkulKodu.
                MyOkulKodu = Module1.MyOkulKodu
            End If
            'satirindaki okul bilgileri alınıyor

            'satirindaki isim soyisim bilgilerini al 
            If chkAdiSoyadi.Checked Then
                ' When the full name is in one cell, column E is ignored.
                MyAd = Trim(xlApp.Range("D" & (i + 1)).value)
            Else
                MyAd = Trim(xlApp.Range("D" & (i + 1)).value)
                ' If E is empty, the name keeps a trailing space.
                MyAd = MyAd & " " & Trim(xlApp.Range("E" & (i + 1)).value)
            End If
            ' The name is cut to 50 characters before both the delete and the insert, so the
            ' name-matching delete compares against the same value that gets stored.
            If MyAd.Length > 50 Then MyAd = MyAd.Substring(0, 50)
            'Satirdaki bilgiler alınıyor

            'Diğer alanlar alınıyor
            'Girilecetk kimlik no ile okula kayıtlı kimlik no tutmazsa hata veriyor ona dikkat et
            MyKimlikNo = Trim(xlApp.range("F" & (i + 1)).value)
            If MyKimlikNo.Length > 15 Then MyKimlikNo = MyKimlikNo.Substring(0, 15)
            MyTelNo = Trim(xlApp.range("G" & (i + 1)).value)
            If MyTelNo.Length > 15 Then MyTelNo = MyTelNo.Substring(0, 15)
            MySinif = Trim(xlApp.range("B" & (i + 1)).value)
            If MySinif.Length > 20 Then MySinif = MySinif.Substring(0, 20)
            MySube = Trim(xlApp.range("C" & (i + 1)).value)
            If MySube.Length > 20 Then MySube = MySube.Substring(0, 20)
            'Diğer alanlar alınıyor

            'Öğrenci sıra numaraını kontrol et hücre değeri order yerine kullanılıyor
            If IsNumeric(Trim(xlApp.range("A" & (i + 1)).value)) Then
                ' Only numeric cells are read as numbers, for example "12" gives 12. Text in
                ' column A does not end the loop, so that row is stored with number 0.
                MyOgrenciNo = Val(Trim(xlApp.range("A" & (i + 1)).value))
            Else
                MyOgrenciNo = 0
            End If
            'Öğrenci sıra numaraını kontrol et hücre değeri order yerine kullanılıyor

            'Numara bilgisini kontrol et eşit olanları sil eklemeden önce
            If chkNumaraKontrol.Checked = False And MyOgrenciNo <> 0 Then
                ' Duplicate numbers are not allowed here, so any student with the same school and
                ' number is replaced by the new row.
                Sorgu = "Delete from Ogrenciler where okul_kodu=@okul_kodu and no=@no"
                Dim SilKomutu As New SqlCommand(Sorgu, Baglanti)
                SilKomutu.Parameters.AddWithValue("@okul_kodu", MyOkulKodu)
                SilKomutu.Parameters.AddWithValue("@no", MyOgrenciNo)
                SilKomutu.ExecuteNonQuery()
            Else
                ' Duplicate numbers are allowed here, or the row has no number (0), so only a
                ' student with the same school, number and name is replaced. Others with that
                ' number stay.
                Sorgu = "Delete from Ogrenciler where okul_kodu=@okul_kodu and no=@no and adisoyadi=@adisoyadi"
                Dim SilKomutu As New SqlCommand(Sorgu, Baglanti)
                SilKomutu.Parameters.AddWithValue("@okul_kodu", MyOkulKodu)
                SilKomutu.Parameters.AddWithValue("@no", MyOgrenciNo)
                SilKomutu.Parameters.AddWithValue("@adisoyadi", MyAd)
                SilKomutu.ExecuteNonQuery()
            End If

            '--------------------------------------ogrenciler tablosuına okutuklrını ekl.
            EkleSorgu = "Insert into Ogrenciler (no, adisoyadi, sinif, sube,okul_kodu" & IIf(IsNumeric(MyKimlikNo), ",kimlik_no", "") & IIf(IsNumeric(MyTelNo), ",tel_no", "") & ") values" & "(@no,@adisoyadi,@sinif,@sube,@okul_kodu" & IIf(IsNumeric(MyKimlikNo), ",@kimlik_no", "") & IIf(IsNumeric(MyTelNo), ",@tel_no", "") & ")"
            Dim EkleKomutu As New SqlCommand(EkleSorgu, Baglanti)

            EkleKomutu.Parameters.AddWithValue("@no", MyOgrenciNo)
            EkleKomutu.Parameters.AddWithValue("@adisoyadi", MyAd)
            EkleKomutu.Parameters.AddWithValue("@sinif", MySinif)
            EkleKomutu.Parameters.AddWithValue("@sube", MySube)
            EkleKomutu.Parameters.AddWithValue("@okul_kodu", MyOkulKodu)
            EkleKomutu.Parameters.AddWithValue("@kimlik_no", IIf(IsNumeric(MyKimlikNo), MyKimlikNo, ""))
            EkleKomutu.Parameters.AddWithValue("@tel_no", IIf(IsNumeric(MyTelNo), MyTelNo, ""))

            If Baglanti.State = ConnectionState.Closed Then Baglanti.Open()
            EkleKomutu.ExecuteNonQuery()
            lblDurum.Text = MyOkulKodu & " " & MyOgrenciNo & " " & MyAd
        Next
        lblDurum.Text = ""
        xlApp.workbooks.close()
        xlApp.Quit()
        xlApp = Nothing
        ' The path is saved only after every row is imported, and the Load handler reads it back
        ' next time.
        SaveSetting("FormMatik", "Sonislem", "ExcelSonDosya", txtDosya.Text)

        ' The main form lists are refreshed so that new schools and classes show up.
        frmMain.sbOkulYenile()
        frmMain.sbSinifYenile(True)
        frmMain.sbSinifGoster("Tümü", "Tümü")
        frmMain.TsOgrenci_Sinif.Text = "Tümü"
        Me.Cursor = Cursors.Default
        lblDurum.Text = ""
        Me.Close()

        Return
' On any error a message is shown and the form stays open. Rows imported before the error remain
' in the database.
hatavarGidon:
        If xlApp IsNot Nothing Then xlApp.Quit()
        xlApp = Nothing
        Me.Cursor = Cursors.Default
        MsgBox("Beklenmedik bir hata oluştu." & vbNewLine & Err.Description, MsgBoxStyle.OkOnly, "Hata")

    End Sub

    Private Sub cmdSablon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSablon.Click
        On Error GoTo hatavarGidon
        'A hep okul nosu olacak
        '            B hep sınıf olacak
        '  C hep şube olacak
        '  'ad ve soyadı yan yana gelcekse   D'de hep adı ve soyadı olacak
        'soyadı diğer hücrede ise E de olacak    ad ve soyad ayrıldıgmda D'de Ad E'de soyad olacak
        Dim xlApp As Object ' As excel nesneleri uzun uzadıya
        Me.Cursor = Cursors.WaitCursor
        xlApp = CreateObject("Excel.Application")
        xlApp.Workbooks.Add()   'yeni excel kitabı  hucreler bosalsın diye

        xlApp.Visible = False
        xlApp.range("A1").Value = "Öğrenci No"
        xlApp.range("B1").Value = "Sınıf"
        xlApp.range("C1").Value = "Şube"
        xlApp.range("D1").Value = "Adı (Adı Soyadı)"
        xlApp.range("E1").Value = "Soyadı"
        xlApp.range("F1").Value = "Kimlik No"
        xlApp.range("G1").Value = "Tel. No"
        xlApp.range("H1").Value = "Okul Kodu"
        xlApp.range("I1").Value = "Okul Adı"
        xlApp.Visible = True
        Me.Cursor = Cursors.Default
        Return
hatavarGidon:
        Me.Cursor = Cursors.Default
        MsgBox("Beklenmedik bir hata meydana geldi. " & Err.Description, MsgBoxStyle.OkOnly, "Hata")
    End Sub
End Class
