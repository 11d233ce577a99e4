' Stand-in for Aspose.Cells, which can't be had here (paid licence): only the members that 006
' calls. A workbook is sheets of text cells with their styles and column widths. .xls and .xlsx are
' read and written through NPOI 2.7.2; .ods is read from its content.xml; a PDF of the cells' text,
' one line per row, is written through PDFsharp 6.2.4 (AsposeStandIn.PdfFlow).
Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Linq
Imports NPOI.SS.UserModel
Imports AsposeStandIn

Namespace Aspose.Cells

    Public Enum SaveFormat
        Excel97To2003 = 5
        Xlsx = 6
        Pdf = 13
    End Enum

    Public Enum LoadFormat
        Auto = 0
        Ods = 14
    End Enum

    Public Enum TextAlignmentType
        General
        Center
        Left
    End Enum

    Public Enum BorderType
        TopBorder
        BottomBorder
        LeftBorder
        RightBorder
    End Enum

    Public Enum CellBorderType
        None
        Thin
        Hair
    End Enum

    ''' <summary>The licence call changes nothing here.</summary>
    Public Class License
        Public Sub SetLicense(ByVal licenseStream As Stream)
        End Sub
    End Class

    Public Class LoadDataOption
        Public Property ImportFormula As Boolean = True
    End Class

    Public Class LoadOptions
        Public ReadOnly Property LoadFormat As LoadFormat
        Public Property LoadDataOptions As LoadDataOption
        ''' <summary>Kept for the caller; this stand-in reads values and never parses formulas.</summary>
        Public Property ParsingFormulaOnOpen As Boolean
        ''' <summary>Kept for the caller; this stand-in reads values and never recomputes them.</summary>
        Public Property KeepCachedValues As Boolean

        Public Sub New(ByVal loadFormat As LoadFormat)
            Me.LoadFormat = loadFormat
        End Sub
    End Class

    Public Class Font
        Public Property Size As Integer = 10
        Public Property Name As String = "Arial"
        Public Property IsBold As Boolean
    End Class

    Public Class Border
        Public Property LineStyle As CellBorderType
    End Class

    Public Class BorderCollection
        Private ReadOnly sides As New Dictionary(Of BorderType, Border)
        Default Public ReadOnly Property Item(ByVal type As BorderType) As Border
            Get
                If Not sides.ContainsKey(type) Then sides(type) = New Border()
                Return sides(type)
            End Get
        End Property
    End Class

    Public Class Style
        Public ReadOnly Property Font As New Font()
        Public Property VerticalAlignment As TextAlignmentType
        Public Property HorizontalAlignment As TextAlignmentType
        Public Property IndentLevel As Integer
        Public ReadOnly Property Borders As New BorderCollection()

        Friend Function Copy() As Style
            Dim s As New Style With {.VerticalAlignment = VerticalAlignment, .HorizontalAlignment = HorizontalAlignment, .IndentLevel = IndentLevel}
            s.Font.Size = Font.Size
            s.Font.Name = Font.Name
            s.Font.IsBold = Font.IsBold
            For Each t As BorderType In [Enum].GetValues(GetType(BorderType))
                s.Borders(t).LineStyle = Borders(t).LineStyle
            Next
            Return s
        End Function

        Friend Function Key() As String
            Return String.Join("|", Font.Size, Font.Name, Font.IsBold, VerticalAlignment, HorizontalAlignment, IndentLevel,
                               Borders(BorderType.TopBorder).LineStyle, Borders(BorderType.BottomBorder).LineStyle,
                               Borders(BorderType.LeftBorder).LineStyle, Borders(BorderType.RightBorder).LineStyle)
        End Function
    End Class

    Public Class StyleCollection
        Private ReadOnly list As New List(Of Style)
        Public Function Add() As Integer
            list.Add(New Style())
            Return list.Count - 1
        End Function
        Default Public ReadOnly Property Item(ByVal index As Integer) As Style
            Get
                Return list(index)
            End Get
        End Property
    End Class

    Public Class Cell
        Friend Text As String
        Friend CellStyle As Style

        Public Sub PutValue(ByVal value As String)
            Text = value
        End Sub

        ''' <summary>The style is copied, so later changes to the caller's Style don't reach this cell.</summary>
        Public Sub SetStyle(ByVal style As Style)
            CellStyle = style.Copy()
        End Sub
    End Class

    ''' <summary>006 only makes one (to ready a new workbook) and reads nothing of it.</summary>
    Public Class Range
    End Class

    Public Class Cells
        Friend ReadOnly Map As New SortedDictionary(Of Long, Cell)
        Friend ReadOnly Widths As New Dictionary(Of Integer, Double)

        Friend Shared Function KeyOf(ByVal row As Integer, ByVal column As Integer) As Long
            Return CLng(row) * 100000 + column
        End Function

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Dim k As Long = KeyOf(row, column)
                If Not Map.ContainsKey(k) Then Map(k) = New Cell()
                Return Map(k)
            End Get
        End Property

        Public Sub ImportArray(ByVal values As String(,), ByVal firstRow As Integer, ByVal firstColumn As Integer)
            For r As Integer = 0 To values.GetLength(0) - 1
                For c As Integer = 0 To values.GetLength(1) - 1
                    Item(firstRow + r, firstColumn + c).PutValue(values(r, c))
                Next
            Next
        End Sub

        Public Function CreateRange(ByVal firstRow As Integer, ByVal firstColumn As Integer, ByVal totalRows As Integer, ByVal totalColumns As Integer) As Range
            ' The four arguments are ignored and the range holds nothing, unlike Aspose.Cells,
            ' where a range covers the rows and columns it was made for.
            Return New Range()
        End Function

        ''' <summary>Width in characters.</summary>
        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Double)
            Widths(column) = width
        End Sub
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public ReadOnly Property Cells As New Cells()
    End Class

    Public Class WorksheetCollection
        Friend ReadOnly List As New List(Of Worksheet)
        Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
            Get
                Return List(index)
            End Get
        End Property
        Public Function Add() As Integer
            List.Add(New Worksheet With {.Name = "Sheet" & (List.Count + 1)})
            Return List.Count - 1
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New WorksheetCollection()
        Public ReadOnly Property Styles As New StyleCollection()

        Public Sub New()
            Worksheets.Add()
        End Sub

        Public Sub New(ByVal stream As Stream)
            Me.New(stream, New LoadOptions(LoadFormat.Auto))
        End Sub

        Public Sub New(ByVal stream As Stream, ByVal options As LoadOptions)
            Dim bytes As Byte() = ReadAll(stream)
            If options.LoadFormat = LoadFormat.Ods OrElse IsOds(bytes) Then
                LoadOds(bytes)
            Else
                LoadWithNpoi(bytes)
            End If
        End Sub

        Private Shared Function IsOds(ByVal bytes As Byte()) As Boolean
            If bytes.Length < 2 OrElse bytes(0) <> &H50 OrElse bytes(1) <> &H4B Then Return False
            Using zip As New ZipArchive(New MemoryStream(bytes), ZipArchiveMode.Read)
                Return zip.GetEntry("content.xml") IsNot Nothing
            End Using
        End Function

        ''' <summary>
        ''' Only sheet names and cell text are read here: the file's cell styles and column widths
        ''' are not loaded, whereas Aspose.Cells brings them in with the workbook.
        ''' </summary>
        Private Sub LoadWithNpoi(ByVal bytes As Byte())
            Using wb As IWorkbook = WorkbookFactory.Create(New MemoryStream(bytes))
                Dim fmt As New DataFormatter()
                For s As Integer = 0 To wb.NumberOfSheets - 1
                    Dim sheet As ISheet = wb.GetSheetAt(s)
                    Dim ws As Worksheet = Worksheets(Worksheets.Add())
                    ws.Name = sheet.SheetName
                    For Each row As IRow In sheet
                        For Each c As ICell In row
                            ' A formula cell gives the value last computed and saved with it.
                            Dim t As String = If(c.CellType = CellType.Formula, CachedValue(c), fmt.FormatCellValue(c))
                            ' The formula itself is not kept, whatever ImportFormula says, whereas
                            ' Aspose.Cells keeps a cell's formula along with its value.
                            If t <> "" Then ws.Cells(c.RowIndex, c.ColumnIndex).PutValue(t)
                        Next
                    Next
                Next
            End Using
        End Sub

        Private Shared Function CachedValue(ByVal c As ICell) As String
            Select Case c.CachedFormulaResultType
                Case CellType.Numeric : Return New DataFormatter().FormatRawCellContents(c.NumericCellValue, c.CellStyle.DataFormat, c.CellStyle.GetDataFormatString())
                Case CellType.Boolean : Return c.BooleanCellValue.ToString()
                Case CellType.String : Return c.StringCellValue
                Case Else : Return ""
            End Select
        End Function

        Private Sub LoadOds(ByVal bytes As Byte())
            Dim tns As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0"
            Dim xml As XDocument
            Using zip As New ZipArchive(New MemoryStream(bytes), ZipArchiveMode.Read)
                xml = XDocument.Load(zip.GetEntry("content.xml").Open())
            End Using
            For Each table As XElement In xml.Descendants(tns + "table")
                Dim ws As Worksheet = Worksheets(Worksheets.Add())
                ws.Name = CStr(table.Attribute(tns + "name"))
                Dim r As Integer = 0
                For Each row As XElement In table.Descendants(tns + "table-row")
                    Dim c As Integer = 0
                    For Each cell As XElement In row.Elements().Where(Function(e) e.Name = tns + "table-cell" OrElse e.Name = tns + "covered-table-cell")
                        Dim t As String = String.Join(vbLf, cell.Elements().Where(Function(e) e.Name.LocalName = "p").Select(Function(e) e.Value))
                        If t <> "" Then ws.Cells(r, c).PutValue(t)
                        c += If(CType(cell.Attribute(tns + "number-columns-repeated"), Integer?), 1)
                    Next
                    r += If(CType(row.Attribute(tns + "number-rows-repeated"), Integer?), 1)
                Next
            Next
        End Sub

        ''' <summary>.xls is written as Excel 97-2003, .pdf as a PDF, anything else as .xlsx.</summary>
        Public Sub Save(ByVal fileName As String)
            Dim ext As String = Path.GetExtension(fileName).ToLowerInvariant()
            Using fs As FileStream = File.Create(fileName)
                Save(fs, If(ext = ".xls", SaveFormat.Excel97To2003, If(ext = ".pdf", SaveFormat.Pdf, SaveFormat.Xlsx)))
            End Using
        End Sub

        Public Sub Save(ByVal stream As Stream, ByVal saveFormat As SaveFormat)
            If saveFormat = SaveFormat.Pdf Then
                SavePdf(stream)
                Return
            End If
            Dim wb As IWorkbook = If(saveFormat = SaveFormat.Excel97To2003, CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook())
            Dim made As New Dictionary(Of String, ICellStyle)
            For Each ws As Worksheet In Worksheets.List
                Dim sheet As ISheet = wb.CreateSheet(If(String.IsNullOrEmpty(ws.Name), "Sheet" & (wb.NumberOfSheets + 1), ws.Name))
                For Each kv In ws.Cells.Map
                    Dim r As Integer = CInt(kv.Key \ 100000), c As Integer = CInt(kv.Key Mod 100000)
                    Dim row As IRow = If(sheet.GetRow(r), sheet.CreateRow(r))
                    Dim cell As ICell = row.CreateCell(c)
                    If kv.Value.Text IsNot Nothing Then cell.SetCellValue(kv.Value.Text)
                    If kv.Value.CellStyle IsNot Nothing Then cell.CellStyle = NpoiStyle(wb, kv.Value.CellStyle, made)
                Next
                For Each kv In ws.Cells.Widths
                    sheet.SetColumnWidth(kv.Key, CInt(Math.Min(255, Math.Max(0, kv.Value)) * 256))
                Next
            Next
            wb.Write(stream, True)
        End Sub

        Private Shared Function NpoiStyle(ByVal wb As IWorkbook, ByVal s As Style, ByVal made As Dictionary(Of String, ICellStyle)) As ICellStyle
            Dim key As String = s.Key()
            If made.ContainsKey(key) Then Return made(key)
            Dim cs As ICellStyle = wb.CreateCellStyle()
            Dim f As IFont = wb.CreateFont()
            f.FontName = s.Font.Name
            f.FontHeightInPoints = s.Font.Size
            f.IsBold = s.Font.IsBold
            cs.SetFont(f)
            cs.Alignment = If(s.HorizontalAlignment = TextAlignmentType.Center, HorizontalAlignment.Center,
                           If(s.HorizontalAlignment = TextAlignmentType.Left, HorizontalAlignment.Left, HorizontalAlignment.General))
            cs.VerticalAlignment = If(s.VerticalAlignment = TextAlignmentType.Center, VerticalAlignment.Center, VerticalAlignment.Bottom)
            cs.Indention = CShort(s.IndentLevel)
            cs.BorderTop = NpoiBorder(s.Borders(BorderType.TopBorder).LineStyle)
            cs.BorderBottom = NpoiBorder(s.Borders(BorderType.BottomBorder).LineStyle)
            cs.BorderLeft = NpoiBorder(s.Borders(BorderType.LeftBorder).LineStyle)
            cs.BorderRight = NpoiBorder(s.Borders(BorderType.RightBorder).LineStyle)
            made(key) = cs
            Return cs
        End Function

        Private Shared Function NpoiBorder(ByVal b As CellBorderType) As BorderStyle
            Select Case b
                Case CellBorderType.Thin : Return BorderStyle.Thin
                Case CellBorderType.Hair : Return BorderStyle.Hair
                Case Else : Return BorderStyle.None
            End Select
        End Function

        ''' <summary>Each sheet on landscape pages: its name, then one line per row, each cell at its column.</summary>
        Private Sub SavePdf(ByVal stream As Stream)
            Dim flow As New PdfFlow()
            flow.MarginLeft = 36 : flow.MarginRight = 36 : flow.MarginTop = 36 : flow.MarginBottom = 36
            For Each ws As Worksheet In Worksheets.List
                flow.NewPage(842, 595)
                flow.AddText(ws.Name, "Arial", 11, True)
                If ws.Cells.Map.Count = 0 Then Continue For
                Dim lastCol As Integer = CInt(ws.Cells.Map.Keys.Max(Function(k) k Mod 100000))
                Dim xs(lastCol) As Double
                For c As Integer = 1 To lastCol
                    xs(c) = xs(c - 1) + 5.5 * If(ws.Cells.Widths.ContainsKey(c - 1), ws.Cells.Widths(c - 1), 10)
                Next
                For Each rowGroup In ws.Cells.Map.GroupBy(Function(kv) kv.Key \ 100000)
                    Dim texts(lastCol) As String
                    For Each kv In rowGroup
                        texts(CInt(kv.Key Mod 100000)) = kv.Value.Text
                    Next
                    flow.AddRow(texts, xs, "Arial", 8, False)
                Next
            Next
            flow.Save(stream)
        End Sub
    End Class

End Namespace
