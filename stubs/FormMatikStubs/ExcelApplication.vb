' Yerine geçen (stand-in): Excel'in uygulama nesnesi (ProgId "Excel.Application"). Burada Excel ve COM yoktur;
' CreateObject bu sınıfı yapar. Yalnızca frmExcel'in geç bağlı çağırdığı üyeler vardır; dosya işini NPOI yapar.
' Yeni bir kitap görünür yapılınca geçici klasöre .xlsx olarak kaydedilir ve yolu standart çıktıya yazılır.
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

<ComVisible(True), ProgId("Excel.Application")>
Public Class ExcelApplication

    Private mVisible As Boolean
    Friend Kitap As IWorkbook
    Friend KitapYeni As Boolean

    Public ReadOnly Property Workbooks As New ExcelWorkbooks(Me)

    Public Property Visible As Boolean
        Get
            Return mVisible
        End Get
        Set(ByVal value As Boolean)
            mVisible = value
            If value AndAlso KitapYeni AndAlso Kitap IsNot Nothing Then
                Dim Yol As String = Path.Combine(Path.GetTempPath(), "Kitap" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".xlsx")
                Using Akis As New FileStream(Yol, FileMode.Create, FileAccess.Write)
                    Kitap.Write(Akis)
                End Using
                Console.WriteLine(Yol)
            End If
        End Set
    End Property

    Public ReadOnly Property Range(ByVal Adres As String) As ExcelRange
        Get
            Return New ExcelRange(Kitap.GetSheetAt(0), New CellReference(Adres))
        End Get
    End Property

    ' Uygulama kapanır: açık kalan kitap da kapatılır.
    Public Sub Quit()
        Workbooks.Close()
    End Sub

End Class

Public Class ExcelWorkbooks

    Private ReadOnly Uygulama As ExcelApplication

    Friend Sub New(ByVal sUygulama As ExcelApplication)
        Uygulama = sUygulama
    End Sub

    Public Sub Open(ByVal Filename As String)
        Using Akis As New FileStream(Filename, FileMode.Open, FileAccess.Read)
            Uygulama.Kitap = WorkbookFactory.Create(Akis)
        End Using
        Uygulama.KitapYeni = False
    End Sub

    Public Sub Add()
        Uygulama.Kitap = New XSSFWorkbook()
        Uygulama.Kitap.CreateSheet("Sayfa1")
        Uygulama.KitapYeni = True
    End Sub

    Public Sub Close()
        If Uygulama.Kitap IsNot Nothing Then Uygulama.Kitap.Close()
        Uygulama.Kitap = Nothing
    End Sub

End Class

Public Class ExcelRange

    Private ReadOnly Sayfa As ISheet
    Private ReadOnly Adres As CellReference

    Friend Sub New(ByVal sSayfa As ISheet, ByVal sAdres As CellReference)
        Sayfa = sSayfa
        Adres = sAdres
    End Sub

    Public Property Value As Object
        Get
            Dim Satir As IRow = Sayfa.GetRow(Adres.Row)
            If Satir Is Nothing Then Return Nothing
            Dim Hucre As ICell = Satir.GetCell(Adres.Col)
            If Hucre Is Nothing Then Return Nothing
            Dim Tur As CellType = If(Hucre.CellType = CellType.Formula, Hucre.CachedFormulaResultType, Hucre.CellType)
            Select Case Tur
                Case CellType.Numeric
                    Return Hucre.NumericCellValue
                Case CellType.String
                    Return Hucre.StringCellValue
                Case CellType.Boolean
                    Return Hucre.BooleanCellValue
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As Object)
            Dim Satir As IRow = If(Sayfa.GetRow(Adres.Row), Sayfa.CreateRow(Adres.Row))
            Dim Hucre As ICell = If(Satir.GetCell(Adres.Col), Satir.CreateCell(Adres.Col))
            If IsNumeric(value) AndAlso Not TypeOf value Is String Then
                Hucre.SetCellValue(CDbl(value))
            Else
                Hucre.SetCellValue(CStr(value))
            End If
        End Set
    End Property

End Class
