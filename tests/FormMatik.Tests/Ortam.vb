' Testlerin ortamı: her test kendi veritabanıyla SQL Server yerine geçeni başlatır, formları
' My.Application'ın yaptığı gibi tek bir arayüz iş parçacığında açar ve açılan iletileri yanıtlar.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Each instance gives one test its own folder, database server process, PATH and settings, and
''' Dispose undoes them; the shared members drive the user interface thread and its dialogs.
''' </summary>
Public Class Ortam
    Implements IDisposable

    ''' <summary>
    ''' Five folders above the test binaries; the server program and the schema script are found
    ''' under it.
    ''' </summary>
    Public Shared ReadOnly Kok As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
    Private ReadOnly Sunucu As Process
    ''' <summary>
    ''' A new GUID per instance keeps each test's files and database apart.
    ''' </summary>
    Public ReadOnly Klasor As String = Path.Combine(Path.GetTempPath(), "formmatik-test-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly BaglantiCumlesi As String
    ' Saved PDFs are handed to xdg-open; the test's own one notes them here instead of opening a viewer.
    Public ReadOnly Acilan As String = Path.Combine(Klasor, "acilan.txt")
    ''' <summary>
    ''' Read before the constructor changes PATH, so Dispose can put the old value back.
    ''' </summary>
    Private ReadOnly Yol As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New()
        Directory.CreateDirectory(Klasor)
        ' A shell script named xdg-open that appends its first argument, one per line, to Acilan;
        ' vbLf keeps its lines in Unix form.
        File.WriteAllText(Path.Combine(Klasor, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Acilan & """" & vbLf)
        ' The chmod is awaited so the script is executable before anything looks it up.
        Process.Start("chmod", "+x """ & Path.Combine(Klasor, "xdg-open") & """").WaitForExit()
        ' Klasor comes first in PATH, so this xdg-open is found before any other.
        Environment.SetEnvironmentVariable("PATH", Klasor & ":" & Yol)
        ' Binding port 0 lets the system pick a free port; the listener is then stopped so the
        ' server can take it.
        Dim Dinleyici As New TcpListener(IPAddress.Loopback, 0)
        Dinleyici.Start()
        Dim Port As Integer = CType(Dinleyici.LocalEndpoint, IPEndPoint).Port
        Dinleyici.Stop()
        ' The server gets the port, a database file in Klasor and the schema script to create it
        ' from.
        Dim Bilgi As New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --db ""{2}"" --schema ""{3}""", Path.Combine(Kok, "stubs/SqlServerStandIn/bin/Release/net10.0/SqlServerStandIn.dll"), Port, Path.Combine(Klasor, "FormMatik.db"), Path.Combine(Kok, "src/Veritabani.sql")))
        Bilgi.UseShellExecute = False
        Sunucu = Process.Start(Bilgi)
        ' Up to 100 tries 100 ms apart, about ten seconds, until a TCP connection succeeds; if
        ' none does, the loop just ends and the first query fails.
        For i As Integer = 1 To 100
            Try
                Using Deneme As New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ' Pooling is off, so closing a connection ends it and no pooled connection outlives this
        ' test's server.
        BaglantiCumlesi = "Data Source=127.0.0.1," & Port & ";Initial Catalog=FormMatik;User ID=sa;Password=FormMatik;Encrypt=False;Pooling=False"
        ' These settings outlast a test, so each starts from empty values and an empty message
        ' list; tests that need a last school set it after construction.
        SaveSetting("FormMatik", "Settings", "SonOkulKodu", "")
        Mesajlar.Clear()
        SaveSetting("FormMatik", "Ayarlar", "Renk", "")
    End Sub

    ' Programın bağlantısı bu testin sunucusuna gider.
    Public Sub Baglan()
        ' The program's shared connection is closed and replaced so it talks to this test's
        ' server.
        If Module1.Baglanti.State <> ConnectionState.Closed Then Module1.Baglanti.Close()
        Module1.Baglanti = New SqlConnection(BaglantiCumlesi)
    End Sub

    ''' <summary>
    ''' Fill opens and closes the connection itself, and the returned table stays usable after the
    ''' connection is gone.
    ''' </summary>
    Public Function Sorgula(ByVal Sql As String) As DataTable
        Using B As New SqlConnection(BaglantiCumlesi)
            Dim Tablo As New DataTable
            Dim Da As New SqlDataAdapter(Sql, B)
            Da.Fill(Tablo)
            Return Tablo
        End Using
    End Function

    Public Sub Calistir(ByVal Sql As String, ParamArray Degerler() As Object)
        Using B As New SqlConnection(BaglantiCumlesi)
            B.Open()
            Dim K As New SqlCommand(Sql, B)
            For i As Integer = 0 To Degerler.Length - 1
                K.Parameters.AddWithValue("@p" & i, Degerler(i))
            Next
            K.ExecuteNonQuery()
        End Using
    End Sub

    ' İki okul; her birinde iki sınıfın öğrencileri.
    Public Sub OrnekVeri()
        ' Okullar and the okul_kodu column are created here, so tests that skip OrnekVeri run
        ' without them.
        Calistir("CREATE TABLE Okullar (Id INT NOT NULL IDENTITY, okul_kodu NVARCHAR (50)  NULL, okul_adi NVARCHAR (MAX) NULL, PRIMARY KEY CLUSTERED (Id ASC))")
        Calistir("Alter table Ogrenciler add okul_kodu varchar(20) null")
        Calistir("Insert into Okullar (okul_kodu, okul_adi) values ('100', 'Atatürk Lisesi')")
        Calistir("Insert into Okullar (okul_kodu, okul_adi) values ('200', 'Cumhuriyet Ortaokulu')")
        ' Columns are school code, number, name, class and branch: three students in school 100
        ' and two in 200, counts that tests assert on.
        Dim Ogrenciler(,) As Object = {{"100", 1, "Ayşe Yılmaz", "9", "A"}, {"100", 2, "Mehmet Kaya", "9", "A"}, {"100", 3, "Zeynep Ak", "10", "B"},
                                       {"200", 11, "Ali Demir", "5", "C"}, {"200", 12, "Ayten Er", "6", "D"}}
        For i As Integer = 0 To Ogrenciler.GetLength(0) - 1
            Calistir("Insert into Ogrenciler (okul_kodu, no, adisoyadi, sinif, sube) values (@p0, @p1, @p2, @p3, @p4)", Ogrenciler(i, 0), Ogrenciler(i, 1), Ogrenciler(i, 2), Ogrenciler(i, 3), Ogrenciler(i, 4))
        Next
    End Sub

    ' Bir işi kendi arayüz iş parçacığında yapar; hatası testin hatası olur.
    Public Shared Sub Arayuzde(ByVal Is_ As Action)
        Dim Hata As Exception = Nothing
        ' A new thread per call; Finally disposes every open form, even after a failure, so the
        ' next call's My.Forms default instances start fresh, and the list is copied first because
        ' disposing a form removes it from OpenForms.
        Dim T As New Thread(Sub()
                                Try
                                    Is_()
                                Catch ex As Exception
                                    Hata = ex
                                Finally
                                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                        F.Dispose()
                                    Next
                                End Try
                            End Sub)
        ' Windows Forms dialogs need a single-threaded apartment.
        T.SetApartmentState(ApartmentState.STA)
        T.Start()
        ' A modal window that nothing answers leaves the thread waiting; after three minutes the
        ' test fails with a timeout.
        If Not T.Join(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("Arayüz işi bitmedi.")
        ' The original exception is kept as the inner exception, with its stack.
        If Hata IsNot Nothing Then Throw New Exception(Hata.Message, Hata)
    End Sub

    ' Ana pencere, My.Application'ın yaptığı gibi: font çözücü kurulur, varsayılan örnek gösterilir ve yüklenir.
    Public Function AnaPencere() As frmMain
        ' Baglan runs first so the window's load reads this test's database.
        Baglan()
        ' The font resolver is set only while none is set, since the setting is global to the
        ' process.
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New SistemFontlari()
        Dim F As frmMain = Global.FormMatik.My.MyProject.Forms.frmMain
        F.Show()
        ' DoEvents lets the load and pending messages run before the form is used.
        Application.DoEvents()
        Return F
    End Function

    ' Yanıtlanan iletilerin metinleri.
    Public Shared ReadOnly Mesajlar As New List(Of String)

    ' Açılacak kalıcı pencereleri sırayla yanıtlar: yazılacak metin (yoksa Nothing) ve basılacak düğme.
    Public Shared Sub Yanitla(ByVal ParamArray Yanitlar() As String)
        ' Each answer is "button" or "text|button"; a Forms timer ticks on the thread that made
        ' it, also inside a modal loop, so it can answer the dialog that the following click
        ' opens.
        Dim Sira As New Queue(Of String)(Yanitlar)
        Dim Zamanlayici As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Zamanlayici.Tick, Sub()
                                         ' The timer stops only once the queue is empty, so unused
                                         ' answers keep it polling until the thread ends.
                                         If Sira.Count = 0 Then Zamanlayici.Stop() : Exit Sub
                                         ' Forms are tried newest first, and only visible modal
                                         ' windows outside the FormMatik namespace are answered:
                                         ' message boxes and other library dialogs.
                                         For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                                             If Not F.Modal OrElse Not F.Visible OrElse F.GetType.Namespace = "FormMatik" Then Continue For
                                             ' One answer is taken per tick and one dialog
                                             ' answered, so answers go to dialogs in the order
                                             ' they appear; "300|OK" types 300 into the first text
                                             ' box and presses OK.
                                             Dim Parca() As String = Sira.Dequeue().Split("|"c)
                                             ' When the dialog has a private msgbox_text field,
                                             ' its text is recorded in Mesajlar.
                                             Dim Metin = F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                             If Metin IsNot Nothing Then Mesajlar.Add(CStr(Metin.GetValue(F)))
                                             If Parca.Length > 1 Then
                                                 ' AndAlso binds tighter than OrElse, so this matches
                                                 ' any TextBox, or a ComboBox whose text is editable.
                                                 Dim Kutu As Control = Kontroller(F).FirstOrDefault(Function(k) TypeOf k Is TextBox OrElse TypeOf k Is ComboBox AndAlso CType(k, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                                                 Kutu.Text = Parca(0)
                                             End If
                                             ' Button texts are compared without their &
                                             ' access-key marks.
                                             Dim Dugme As Button = Kontroller(F).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Parca(Parca.Length - 1))
                                             Dugme.PerformClick()
                                             Exit Sub
                                         Next
                                     End Sub
        Zamanlayici.Start()
    End Sub

    ' Bir pencere görününce bir kez çalışan iş.
    Public Shared Sub Gorununce(ByVal Pencere As Func(Of Form), ByVal Is_ As Action(Of Form))
        ' Polls every 300 ms; the timer stops before the work runs, so a modal window opened by
        ' the work cannot start it again.
        Dim Zamanlayici As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler Zamanlayici.Tick, Sub()
                                         Dim F As Form = Pencere()
                                         If F Is Nothing OrElse Not F.Visible Then Exit Sub
                                         Zamanlayici.Stop()
                                         Is_(F)
                                     End Sub
        Zamanlayici.Start()
    End Sub

    ' Bir PDF'in metni (pdftotext).
    Public Shared Function PdfMetni(ByVal Yol As String) As String
        ' With "-" pdftotext writes the text to standard output, which is read to its end.
        Dim Bilgi As New ProcessStartInfo("pdftotext", """" & Yol & """ -")
        Bilgi.UseShellExecute = False
        Bilgi.RedirectStandardOutput = True
        Using P As Process = Process.Start(Bilgi)
            Return P.StandardOutput.ReadToEnd()
        End Using
    End Function

    ' The PDF printer's folder, and the first page printed there after a time.
    Public Shared ReadOnly PdfKlasoru As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>
    ''' Looks every half second for up to 30 seconds for a file in PdfKlasoru written after
    ''' Baslangic; the assertion fails if none appears, and the extra second gives the writer time
    ''' to finish the file.
    ''' </summary>
    Public Shared Function BasilanPdf(ByVal Baslangic As DateTime) As String
        Dim Yeni As String = Nothing
        For i As Integer = 1 To 60
            Yeni = Directory.GetFiles(PdfKlasoru).FirstOrDefault(Function(d) File.GetLastWriteTime(d) > Baslangic)
            If Yeni IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(Yeni)
        Threading.Thread.Sleep(1000)
        Return Yeni
    End Function

    ' Bir PDF sayfasının resmi (pdftoppm), inç başına verilen nokta kadar.
    Public Shared Function SayfaResmi(ByVal Pdf As String, ByVal Sayfa As Integer, ByVal Klasor As String, ByVal Cozunurluk As Integer) As String
        Dim Resim As String = Path.Combine(Klasor, "sayfa" & Sayfa)
        ' -f and -l name the same page and -singlefile drops the page number from the name, so
        ' pdftoppm writes Resim plus ".png", which is returned; -r sets the resolution.
        Process.Start("pdftoppm", String.Format("-r {3} -png -singlefile -f {2} -l {2} ""{0}"" ""{1}""", Pdf, Resim, Sayfa, Cozunurluk)).WaitForExit()
        Return Resim & ".png"
    End Function

    ' The first page of an open preview, from the preview controller that the status dialog's controller wraps.
    Public Shared Function OnizlemeSayfasi(ByVal Belge As Printing.PrintDocument) As Image
        ' The status dialog's controller keeps the preview controller in its private
        ' underlyingController field, and the page info it gives holds the rendered page images.
        Dim Onizleme As Printing.PreviewPrintController = Belge.PrintController.GetType.GetField("underlyingController", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Belge.PrintController)
        Return Onizleme.GetPreviewPageInfo()(0).Image
    End Function

    ' The dark pixels of a page (black or coloured ink; not the gray watermark), row after row.
    Public Shared Function Koyular(ByVal Sayfa As Image) As Boolean()
        Dim B As New Bitmap(Sayfa)
        ' Locked as 32-bit ARGB, each pixel is one Integer and rows have no padding, so P(y *
        ' width + x) is pixel (x, y).
        Dim Veri As Imaging.BitmapData = B.LockBits(New Rectangle(0, 0, B.Width, B.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim P(B.Width * B.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(Veri.Scan0, P, 0, P.Length)
        B.UnlockBits(Veri)
        Return P.Select(Function(Deger)
                            Dim Renk As Color = Color.FromArgb(Deger)
                            ' Dark means mostly opaque with some channel below 100: red (255,0,0)
                            ' counts, a gray of (150,150,150) does not.
                            Return Renk.A > 128 AndAlso Math.Min(Renk.R, Math.Min(Renk.G, Renk.B)) < 100
                        End Function).ToArray
    End Function

    Public Shared Function PdfSayfaSayisi(ByVal Yol As String) As Integer
        ' Import mode opens the document for reading its pages.
        Return PdfSharp.Pdf.IO.PdfReader.Open(Yol, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).PageCount
    End Function

    ''' <summary>
    ''' Depth first: each control comes before its children, in the order of their Controls
    ''' collections.
    ''' </summary>
    Public Shared Function Kontroller(ByVal Ust As Control) As IEnumerable(Of Control)
        Dim Liste As New List(Of Control)
        For Each K As Control In Ust.Controls
            Liste.Add(K)
            Liste.AddRange(Kontroller(K))
        Next
        Return Liste
    End Function

    ''' <summary>
    ''' Any failure while stopping the server or deleting the folder is ignored; a failed Kill
    ''' leaves the folder in place.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", Yol)
        If Module1.Baglanti.State <> ConnectionState.Closed Then Module1.Baglanti.Close()
        Try
            Sunucu.Kill()
            Sunucu.WaitForExit(5000)
            Directory.Delete(Klasor, True)
        Catch
        End Try
    End Sub
End Class
