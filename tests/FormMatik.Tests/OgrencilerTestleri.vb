Imports System.IO
Imports System.Reflection

' Öğrenciler sekmesi: okul, sınıf, arama, silme, seçim, resimler ve açtığı pencereler.
Public Class OgrencilerTestleri

    ''' <summary>
    ''' Reads the student names in grid order, leaving out the empty new-row line, so tests compare
    ''' exactly what the list shows.
    ''' </summary>
    Private Shared Function Ogrenciler(ByVal F As frmMain) As String()
        Return F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("adisoyadi").Value)).ToArray
    End Function

    ''' <summary>
    ''' Calls an instance method by name through reflection, public or not, so tests can fire event
    ''' handlers and protected overrides such as WndProc and OnClick; the name must match a single
    ''' method, since GetMethod throws on overloads and gives Nothing when none is found.
    ''' </summary>
    Public Shared Sub Cagir(ByVal Nesne As Object, ByVal Ad As String, ByVal ParamArray Degerler() As Object)
        Nesne.GetType.GetMethod(Ad, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Nesne, Degerler)
    End Sub

    ''' <summary>
    ''' Picks school 200 and checks its students, then opens a fresh main window and expects the
    ''' same school and list back.
    ''' </summary>
    <Fact>
    Public Sub OkulSecilince_OgrencileriGorunurVeSonrakiAcilistaSeciliGelir()
        Using O As New Ortam
            O.OrnekVeri()
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               F.cmbOkul.SelectedIndex = F.cmbOkul.Items.IndexOf("200//Cumhuriyet Ortaokulu")
                               Assert.Equal({"Ali Demir", "Ayten Er"}, Ogrenciler(F))
                               ' Class items read "class//branch"; school 200 has a student in
                               ' 5//C.
                               Assert.Contains("5//C", F.TsOgrenci_Sinif.Items.Cast(Of String))
                               ' Closing and disposing the form makes AnaPencere get a new default
                               ' instance, so the second window must load the stored choice rather
                               ' than keep it in memory.
                               F.Close()
                               F.Dispose()
                               Dim Yeni As frmMain = O.AnaPencere()
                               Assert.Equal("200//Cumhuriyet Ortaokulu", Yeni.cmbOkul.Text)
                               Assert.Equal({"Ali Demir", "Ayten Er"}, Ogrenciler(Yeni))
                           End Sub)
        End Using
    End Sub

    ' Typed into a box: one WM_CHAR message a letter, as the keyboard sends it.
    Private Shared Sub Yaz(ByVal Kutu As TextBox, ByVal Metin As String)
        For Each Harf As Char In Metin
            ' The character code travels in wParam; sending it through WndProc instead of setting
            ' Text makes the box handle it as typed input, so ChrW(8) acts as a backspace.
            Dim Ileti As Message = Message.Create(Kutu.Handle, &H102, New IntPtr(AscW(Harf)), IntPtr.Zero)
            Cagir(Kutu, "WndProc", Ileti)
        Next
    End Sub

    ''' <summary>
    ''' With school 100, the class filter and the search box narrow the list, and the search also
    ''' works across all classes.
    ''' </summary>
    <Fact>
    Public Sub SinifVeArama_ListeyiDaraltir()
        Using O As New Ortam
            O.OrnekVeri()
            ' Setting SonOkulKodu to 100 makes the main window open on school 100, with students 1
            ' to 3.
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' Only Ayşe Yılmaz and Mehmet Kaya are in 9//A; Zeynep Ak is in
                               ' 10//B.
                               F.TsOgrenci_Sinif.SelectedItem = "9//A"
                               Assert.Equal({"Ayşe Yılmaz", "Mehmet Kaya"}, Ogrenciler(F))
                               ' The search box is seen, and applies as it is typed in.
                               Assert.True(F.ToolStripTextBox1.Width >= 148)
                               Yaz(F.ToolStripTextBox1.TextBox, "Ayş")
                               Assert.Equal({"Ayşe Yılmaz"}, Ogrenciler(F))
                               F.TsOgrenci_Sinif.SelectedItem = "Tümü"
                               ' Three backspaces erase "Ayş" and then "3" is typed; with all
                               ' classes shown, only Zeynep Ak, student number 3, is left.
                               Yaz(F.ToolStripTextBox1.TextBox, ChrW(8) & ChrW(8) & ChrW(8) & "3")
                               Assert.Equal({"Zeynep Ak"}, Ogrenciler(F))
                           End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' "No" to the confirmation keeps all three rows; "Yes" removes the selected one.
    ''' </summary>
    <Fact>
    Public Sub Sil_EvetleSilerHayirlaKorur()
        Using O As New Ortam
            O.OrnekVeri()
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' Exactly one row is selected each time, so a single student is
                               ' offered for deletion.
                               F.dgvOgrenci.ClearSelection()
                               F.dgvOgrenci.Rows(0).Selected = True
                               Ortam.Yanitla("No")
                               F.Sil.PerformClick()
                               Assert.Equal(3, Ogrenciler(F).Length)
                               F.dgvOgrenci.ClearSelection()
                               F.dgvOgrenci.Rows(0).Selected = True
                               Ortam.Yanitla("Yes")
                               F.Sil.PerformClick()
                               Assert.Equal(2, Ogrenciler(F).Length)
                           End Sub)
            ' Five sample students less the one deleted leave four in the table, so the accepted
            ' delete reached the database and the refused one did not.
            Assert.Equal(4, O.Sorgula("Select * from Ogrenciler").Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' With school 100's three rows, selecting all gives 3, clearing gives 0, and inverting a
    ''' selection of row 0 gives rows 1 and 2.
    ''' </summary>
    <Fact>
    Public Sub Secim_TumunuSecerTemizlerVeTersineCevirir()
        Using O As New Ortam
            O.OrnekVeri()
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               F.TümünüSeçToolStripMenuItem.PerformClick()
                               Assert.Equal(3, F.dgvOgrenci.SelectedRows.Count)
                               F.SeçimiTemizleToolStripMenuItem.PerformClick()
                               Assert.Equal(0, F.dgvOgrenci.SelectedRows.Count)
                               F.dgvOgrenci.Rows(0).Selected = True
                               F.SeçimiTersineÇevirToolStripMenuItem.PerformClick()
                               Assert.Equal(2, F.dgvOgrenci.SelectedRows.Count)
                               Assert.False(F.dgvOgrenci.Rows(0).Selected)
                               ' The status label ends with the selected count, so it must follow
                               ' the inversion.
                               Assert.EndsWith("Seçilen Kayıt Sayısı: 2", F.lblDurum.Text)
                           End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Writes a 40 by 20 PNG of one colour and returns its path, so a call can stand where the path
    ''' is needed.
    ''' </summary>
    Public Shared Function Resim(ByVal Yol As String, ByVal Renk As Color) As String
        Using B As New Bitmap(40, 20)
            Using G As Graphics = Graphics.FromImage(B)
                ' The inner Using disposes the Graphics before the bitmap is saved, so the fill is
                ' complete in the file.
                G.Clear(Renk)
            End Using
            B.Save(Yol, Imaging.ImageFormat.Png)
        End Using
        Return Yol
    End Function

    <Fact>
    Public Sub Resimler_TekTekTopluEklenirKalirVeSilinir()
        Using O As New Ortam
            O.OrnekVeri()
            SaveSetting("FormMatik", "Settings", "SonOkulKodu", "100")
            ' The folder lies inside the test's folder, which Dispose deletes; its files are named
            ' after student numbers 2 and 3.
            Dim Klasor As String = Directory.CreateDirectory(Path.Combine(O.Klasor, "resimler")).FullName
            Resim(Path.Combine(Klasor, "2.png"), Color.Red)
            Resim(Path.Combine(Klasor, "3.png"), Color.Blue)
            ' This green picture sits outside the folder and is given to student 1 alone.
            Dim Tek As String = Resim(Path.Combine(O.Klasor, "tek.png"), Color.Green)
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' Queued before the click so the file dialog that the picture cell
                               ' opens gets the path typed in and Open pressed.
                               Ortam.Yanitla(Tek & "|Open")
                               ' The row is found by its number, so the grid's row order does not
                               ' matter.
                               Dim Bir As Integer = F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("no").Value = 1).Index
                               ' Fires the content click on the Resim column of student 1, as a
                               ' click on the picture cell would.
                               Cagir(F, "dgvOgrenci_CellContentClick", F.dgvOgrenci, New DataGridViewCellEventArgs(F.dgvOgrenci.Columns("Resim").Index, Bir))
                               ' The folder is set on the dialog object itself; the queued "OK"
                               ' answers the window it opens.
                               F.fbdOgrenci.SelectedPath = Klasor
                               Ortam.Yanitla("OK")
                               F.TopluResimEkleToolStripMenuItem.PerformClick()
                           End Sub)
            Dim Tablo As DataTable = O.Sorgula("Select no, resim from Ogrenciler where okul_kodu='100' order by no")
            For Each Satir As DataRow In Tablo.Rows
                ' Each stored picture is read back: it is 100 pixels wide though the files were
                ' 40, and the pixel at (50, 20) has the colour for that number, so no 1 picks
                ' index 0 (green), no 2 red and no 3 blue.
                Using B As New Bitmap(New MemoryStream(CType(Satir("resim"), Byte())))
                    Assert.Equal(100, B.Width)
                    Assert.Equal({Color.Green, Color.Red, Color.Blue}(Satir("no") - 1).ToArgb, B.GetPixel(50, 20).ToArgb)
                End Using
            Next
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' A new window loads the pictures from the database as byte arrays
                               ' for every real row.
                               Assert.True(F.dgvOgrenci.Rows.Cast(Of DataGridViewRow).All(Function(r) r.IsNewRow OrElse TypeOf r.Cells("Resim").Value Is Byte()))
                               F.dgvOgrenci.ClearSelection()
                               F.dgvOgrenci.Rows(0).Selected = True
                               ' Removing the selected picture leaves one of school 100's students
                               ' without one; removing all leaves all three without.
                               F.SeçiliResmiToolStripMenuItem.PerformClick()
                               Assert.Equal(1, O.Sorgula("Select * from Ogrenciler where resim is null and okul_kodu='100'").Rows.Count)
                               F.TümünüToolStripMenuItem.PerformClick()
                           End Sub)
            Assert.Equal(3, O.Sorgula("Select * from Ogrenciler where resim is null and okul_kodu='100'").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Okullar_EklenenOkulKapanincaListede()
        Using O As New Ortam
            O.OrnekVeri()
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' The new school's code prompt gets 300 and OK.
                               Ortam.Yanitla("300|OK")
                               ' A timer waits for frmOkullar to appear; it stops before clicking
                               ' Ekle so the modal prompt's message loop cannot run this handler
                               ' again.
                               Dim Zamanlayici As New System.Windows.Forms.Timer With {.Interval = 300}
                               AddHandler Zamanlayici.Tick, Sub()
                                                                Dim Okullar As frmOkullar = Application.OpenForms.OfType(Of frmOkullar).FirstOrDefault
                                                                If Okullar Is Nothing Then Exit Sub
                                                                Zamanlayici.Stop()
                                                                Okullar.cmdEkle.PerformClick()
                                                                Okullar.Close()
                                                            End Sub
                               Zamanlayici.Start()
                               ' The assertion follows this click, by which time the timer has
                               ' added the school and closed frmOkullar.
                               F.ToolStripButton1.PerformClick()
                               ' The added school has code 300 and no name.
                               Assert.Contains("300// ", F.cmbOkul.Items.Cast(Of String))
                           End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ListeAlVeYazdir_PencereleriniAcarKapanincaAnaPencereGelir()
        Using O As New Ortam
            O.OrnekVeri()
            Ortam.Arayuzde(Sub()
                               Dim F As frmMain = O.AnaPencere()
                               ' Each window disables the main window while open and enables it
                               ' again once closed.
                               F.ExceldenAl.PerformClick()
                               Assert.False(F.Enabled)
                               Global.FormMatik.My.MyProject.Forms.frmExcel.Close()
                               Assert.True(F.Enabled)
                               F.ToolStripButton10.PerformClick()
                               Assert.False(F.Enabled)
                               ' frmRaporOgrenci is the My.Forms default instance that the button
                               ' showed.
                               Dim R As frmRaporOgrenci = Global.FormMatik.My.MyProject.Forms.frmRaporOgrenci
                               Assert.True(R.Visible)
                               R.Close()
                               Assert.True(F.Enabled)
                           End Sub)
        End Using
    End Sub

End Class
