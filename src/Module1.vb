Imports System.Data.SqlClient
Imports System.Security.Cryptography

Module Module1

    'Veri Tabanı Bağlantısı
    Public Baglanti As New SqlConnection(My.Settings.FormMatikBaglanti)
    Public Sorgu As String
    Public dsGenel As DataSet
    Public sdaGenel As SqlDataAdapter
    Public scGenel As SqlCommand

    'Izgara
    Public MyPixelPerCmX As Double
    Public MyPixelPerCmY As Double
    Public SonKareX As Single
    Public SonKareY As Single
    Public SonKareSatir As Integer
    Public SonKareSutun As Integer
    Public SecimSatir As Integer
    Public SecimSutun As Integer
    Public MyKareTable As DataTable
    Public MyKareSatirSayisi As Integer
    Public MyKareSutunSayisi As Integer
    Public MyBarkodSayisi As Integer

    'Lisans
    Public MySrn As String = ""
    Public MyLicSayac As Integer

    'Yazdırma
    Public myPrintableAreaWidth As Single
    Public myPrintableAreaHeight As Single
    Public MyRenk As Color = Color.Magenta
    Public MyKalem As Pen = Pens.Magenta
    Public MyFirca As Brush = Brushes.Magenta
    Public MyXRenk As PdfSharp.Drawing.XColor = PdfSharp.Drawing.XColors.Magenta
    Public MyXKalem As PdfSharp.Drawing.XPen = PdfSharp.Drawing.XPens.Magenta
    Public MyXFirca As PdfSharp.Drawing.XBrush = PdfSharp.Drawing.XBrushes.Magenta
    Public MyYazilacakDeger As String = ""

    'Okul
    Public MyOkulKodu As String
    Public MyOkulAdi As String

    Public Sub sbKareBul(ByVal sSatir As Integer, ByVal sSutun As Integer)
        ' sbKareCiz'in çizdiği karenin sol üst köşesi (piksel).
        SonKareX = (0.9483 * MyPixelPerCmX) + (((sSutun - 1) * 0.4233) * MyPixelPerCmX)
        SonKareY = (1.115 * MyPixelPerCmY) + (((sSatir - 1) * 0.4233) * MyPixelPerCmY)
        SonKareSatir = sSatir
        SonKareSutun = sSutun
    End Sub

    Public Sub sbKareBulPdf(ByVal sSatir As Integer, ByVal sSutun As Integer)
        ' The grid origin is fixed, and each step is 4.233 mm converted to points. For example,
        ' column 3 gives 26.88 + 2 × 11.999 ≈ 50.88, which is stored as 51. The results go into
        ' shared fields that the caller reads right after this call.
        SonKareX = CInt(26.88098595 + (sSutun - 1) * 4.233 * 2.83465)
        SonKareY = CInt(31.6063475 + (sSatir - 1) * 4.233 * 2.83465)
        SonKareSatir = sSatir
        SonKareSutun = sSutun
    End Sub

    Public Sub GetResolution()
        ' Form resimleri inç başına 100 piksel çizilir (A4 = 827 x 1169).
        MyPixelPerCmX = 827 / 21
        MyPixelPerCmY = 1169 / 29.7
    End Sub

    Public Sub fncSrn()
        ' Bilgisayarın seri numarası: makine adından türetilir, her açılışta aynıdır.
        Dim Ozet() As Byte = MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant))
        MySrn = BitConverter.ToString(Ozet, 0, 6).Replace("-", "")
    End Sub

    Public Sub sbDosyaAc(ByVal Dosya As String)
        ' Kaydedilen dosya, sistemin ona bağladığı programla açılır; Mono bunu yapamazsa xdg-open'a verilir.
        Try
            Process.Start(Dosya)
        Catch ex As System.ComponentModel.Win32Exception
            Process.Start("xdg-open", """" & Dosya & """")
        End Try
    End Sub

    ' Belgeyi yazdırır; yazdırılamazsa (örneğin yazıcı yoksa) bunu kullanıcıya söyler.
    Public Sub sbYazdir(ByVal Belge As System.Drawing.Printing.PrintDocument)
        Try
            Belge.Print()
        Catch ex As Exception
            MsgBox("Yazdırma sırasında bir hata oluştu." & vbNewLine & ex.Message, MsgBoxStyle.OkOnly, "Hata")
        End Try
    End Sub

    Public Function fncOnizlemeAraclari(ByVal ppd As PrintPreviewDialog) As ToolStrip
        ' Windows'ta önizleme penceresinin araç çubuğu Controls(1)'dir; Mono'da ToolStrip yoktur, eklenir.
        For Each Kontrol As Control In ppd.Controls
            If TypeOf Kontrol Is ToolStrip Then Return Kontrol
        Next
        Dim Araclar As New ToolStrip
        Araclar.Dock = DockStyle.Top
        ppd.Controls.Add(Araclar)
        Return Araclar
    End Function

    Public Sub sbResimSutunu(ByVal dgv As DataGridView, ByVal Tablo As DataTable, ByVal Ad As String)
        ' Mono makes no grid column for image bytes; the resim column is put where Windows puts it,
        ' under the name that the form's code reads (Mono compares column names case by case).
        If Not Tablo.Columns.Contains("resim") Then Exit Sub
        If dgv.Columns.Contains(Ad) AndAlso dgv.Columns(Ad).Index = Tablo.Columns("resim").Ordinal Then Exit Sub
        If dgv.Columns.Contains(Ad) Then dgv.Columns.Remove(Ad)
        Dim Sutun As New DataGridViewImageColumn
        Sutun.CellTemplate = New ResimHucresi
        Sutun.Name = Ad
        Sutun.DataPropertyName = "resim"
        Sutun.HeaderText = Ad
        Sutun.ImageLayout = DataGridViewImageCellLayout.Zoom
        ' The new row is made again after the column, so that it has a cell for it too.
        Dim YeniSatir As Boolean = dgv.AllowUserToAddRows
        dgv.AllowUserToAddRows = False
        dgv.Columns.Insert(Tablo.Columns("resim").Ordinal, Sutun)
        dgv.AllowUserToAddRows = YeniSatir
    End Sub

    Public Class YaziciDenetcisi
        Inherits System.Drawing.Printing.StandardPrintController
        ' Under Mono the printer's text and images drawn from a source rectangle take only the world
        ' transform, at a point a unit; each printed page is set up in points, 0.72 of a point a unit
        ' (hundredths of an inch), set outright because Mono hands the same Graphics to every page.
        Public Overrides Function OnStartPage(ByVal document As System.Drawing.Printing.PrintDocument, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Graphics
            Dim Grafik As Graphics = MyBase.OnStartPage(document, e)
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                Grafik.PageUnit = GraphicsUnit.Point
                Grafik.Transform = New Drawing2D.Matrix(0.72, 0, 0, 0.72, 0, 0)
            End If
            Return Grafik
        End Function
    End Class

    Private Class ResimHucresi
        Inherits DataGridViewImageCell
        ' An empty picture shows as no image (Mono would convert DBNull to an image and fail).
        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function
    End Class

End Module
