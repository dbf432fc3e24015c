' Stands in for Excel's interop assembly: the few members the checkout sheet uses, with the
' workbook work done by NPOI on .xls (HSSF) files held in memory.
Option Strict On
Imports System.Collections.Generic
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoCTrue = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDirection
        xlUp = -4162
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        ' Releases every open workbook without saving and ends this Application, as Excel's own
        ' process ends: opening a workbook through it afterwards throws.
        Public Sub Quit()
            For Each wb In Workbooks.OpenBooks.ToArray()
                wb.Close(False)
            Next
            Workbooks.HasQuit = True
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly OpenBooks As New List(Of Workbook)
        Friend HasQuit As Boolean
        Public Function Open(ByVal path As String) As Workbook
            If HasQuit Then Throw New System.Runtime.InteropServices.COMException("The application has quit.")
            Dim wb As New Workbook(Me, path)
            OpenBooks.Add(wb)
            Return wb
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Private ReadOnly path As String
        Friend Book As HSSFWorkbook
        Friend ReadOnly Fills As New Dictionary(Of Integer, ICellStyle)

        Friend Sub New(ByVal owner As Workbooks, ByVal path As String)
            Me.owner = owner
            Me.path = path
            ' Only the binary .xls format is read here. Excel itself also opens .xlsx and other
            ' formats, and reports a missing file as a COMException.
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read) ' missing file: FileNotFoundException
                Book = New HSSFWorkbook(fs)
            End Using
        End Sub

        Public Function Sheets(ByVal name As String) As Worksheet
            If Book Is Nothing Then Throw New InvalidOperationException("The workbook is closed.")
            For i As Integer = 0 To Book.NumberOfSheets - 1
                If String.Equals(Book.GetSheetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                    Return New Worksheet(Me, Book.GetSheetAt(i))
                End If
            Next
            ' A missing sheet raises ArgumentException here, where Excel raises a COMException for
            ' an invalid index.
            Throw New ArgumentException("No sheet named '" & name & "'.")
        End Function
        Public Function Worksheets(ByVal name As String) As Worksheet
            Return Sheets(name)
        End Function

        ' Saves to the path it was opened from when save is True; fileName and routeWorkbook are ignored.
        Public Sub Close(ByVal save As Object, Optional ByVal fileName As Object = Nothing, Optional ByVal routeWorkbook As Object = Nothing)
            If Book Is Nothing Then Return
            If TypeOf save Is Boolean AndAlso CBool(save) Then
                Using ms As New MemoryStream()
                    Book.Write(ms)
                    File.WriteAllBytes(path, ms.ToArray())
                End Using
            End If
            Book.Close()
            Book = Nothing
            owner.OpenBooks.Remove(Me)
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Parent As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal parent As Workbook, ByVal sheet As ISheet)
            Me.Parent = parent
            Me.Sheet = sheet
            Shapes = New Shapes(Me)
        End Sub

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                Sheet.Workbook.SetSheetName(Sheet.Workbook.GetSheetIndex(Sheet), value)
            End Set
        End Property

        Public ReadOnly Property Shapes As Shapes

        ' col is a 1-based number or column letters ("aa" = 27).
        Public Property Cells(ByVal row As Integer, ByVal col As Object) As Object
            Get
                Return New Range(Me, row - 1, ColumnIndex(col), row - 1, ColumnIndex(col))
            End Get
            Set(ByVal value As Object)
                Dim c As Integer = ColumnIndex(col)
                Dim r As IRow = If(Sheet.GetRow(row - 1), Sheet.CreateRow(row - 1))
                If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    If r.GetCell(c) IsNot Nothing Then r.GetCell(c).SetBlank()
                    Return
                End If
                Dim cell As ICell = If(r.GetCell(c), r.CreateCell(c))
                Select Case Type.GetTypeCode(value.GetType()) ' enums give their underlying numeric code
                    Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                         TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                        cell.SetCellValue(Convert.ToDouble(value))
                    Case Else
                        ' Booleans, dates and other values are stored as their text, and a
                        ' numeric-looking string stays text. Excel stores Booleans and dates as
                        ' such and turns numeric strings into numbers.
                        cell.SetCellValue(value.ToString())
                End Select
            End Set
        End Property

        ' A1-style references such as "b5" or "A10000".
        Public Function Range(ByVal cell1 As String, Optional ByVal cell2 As String = Nothing) As Range
            Dim r1, c1, r2, c2 As Integer
            ParseA1(cell1, r1, c1)
            ParseA1(If(cell2, cell1), r2, c2)
            Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        Private Shared Function ColumnIndex(ByVal col As Object) As Integer
            If TypeOf col Is String Then
                Dim n As Integer = 0
                For Each ch As Char In CStr(col).Trim().ToUpperInvariant()
                    If ch < "A"c OrElse ch > "Z"c Then Throw New ArgumentException("Bad column '" & CStr(col) & "'.")
                    n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
                Next
                Return n - 1
            End If
            Return Convert.ToInt32(col) - 1
        End Function

        Private Shared Sub ParseA1(ByVal a1 As String, ByRef row As Integer, ByRef col As Integer)
            Dim s As String = a1.Trim()
            Dim i As Integer = 0
            While i < s.Length AndAlso Char.IsLetter(s(i))
                i += 1
            End While
            If i = 0 OrElse i = s.Length Then Throw New ArgumentException("Bad cell reference '" & a1 & "'.")
            col = ColumnIndex(s.Substring(0, i))
            row = Integer.Parse(s.Substring(i)) - 1
        End Sub
    End Class

    ' A rectangle of cells, 0-based inside; Row and Value refer to its top-left cell.
    Public Class Range
        Private ReadOnly ws As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer

        Friend Sub New(ByVal ws As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            Me.ws = ws : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
            Interior = New Interior(Me)
            Row = r1 + 1
        End Sub

        Public ReadOnly Property Interior As Interior
        Public ReadOnly Property Row As Integer

        ' String or Double; Nothing for an empty cell.
        Public ReadOnly Property Value As Object
            Get
                Dim cell As ICell = ws.Sheet.GetRow(R1)?.GetCell(C1)
                If cell Is Nothing Then Return Nothing
                Dim t As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
                Select Case t
                    Case CellType.Numeric : Return cell.NumericCellValue
                    Case CellType.String : Return cell.StringCellValue
                    ' Boolean and error cells read as Nothing, and date cells as plain Doubles.
                    ' Excel returns a Boolean, an error code or a Date for them.
                    Case Else : Return Nothing
                End Select
            End Get
        End Property

        ' xlUp: the last non-empty cell at or above this one in its column (row 1 if none).
        Public Function [End](ByVal direction As XlDirection) As Range
            ' The direction argument is ignored, and a filled start cell is returned as it is.
            ' From a filled cell, Excel's End(xlUp) moves to the top of its filled block instead.
            For r As Integer = Math.Min(R1, ws.Sheet.LastRowNum) To 0 Step -1
                If New Range(ws, r, C1, r, C1).Value IsNot Nothing Then Return New Range(ws, r, C1, r, C1)
            Next
            Return New Range(ws, 0, C1, 0, C1)
        End Function

        ' Fills every cell solid with the palette colour nearest to an OLE colour (&HBBGGRR).
        Friend Sub Fill(ByVal ole As Integer)
            Dim book As HSSFWorkbook = ws.Parent.Book
            Dim idx As Short = book.GetCustomPalette().FindSimilarColor(CByte(ole And &HFF), CByte((ole >> 8) And &HFF), CByte((ole >> 16) And &HFF)).Indexed
            For r As Integer = R1 To R2
                Dim row As IRow = If(ws.Sheet.GetRow(r), ws.Sheet.CreateRow(r))
                For c As Integer = C1 To C2
                    Dim cell As ICell = If(row.GetCell(c), row.CreateCell(c))
                    Dim baseStyle As ICellStyle = cell.CellStyle
                    If baseStyle.FillPattern = FillPattern.SolidForeground AndAlso baseStyle.FillForegroundColor = idx Then Continue For
                    Dim key As Integer = (baseStyle.Index << 8) Or idx
                    Dim style As ICellStyle = Nothing
                    If Not ws.Parent.Fills.TryGetValue(key, style) Then
                        style = book.CreateCellStyle()
                        style.CloneStyleFrom(baseStyle)
                        style.FillForegroundColor = idx
                        style.FillPattern = FillPattern.SolidForeground
                        ws.Parent.Fills(key) = style
                    End If
                    cell.CellStyle = style
                Next
            Next
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly owner As Range
        Private colour As Object
        Friend Sub New(ByVal owner As Range)
            Me.owner = owner
        End Sub
        Public Property Color As Object
            Get
                ' Returns only the value last set through this object, or Nothing before that.
                ' Excel reports the cell's actual colour, such as white for an unfilled cell.
                Return colour
            End Get
            Set(ByVal value As Object)
                colour = value
                owner.Fill(Convert.ToInt32(value))
            End Set
        End Property
    End Class

    Public Class Shapes
        Private ReadOnly ws As Worksheet
        Friend Sub New(ByVal ws As Worksheet)
            Me.ws = ws
        End Sub

        ' Embeds the PNG at left/top with width/height (points); pictures already on the sheet stay.
        Public Sub AddPicture(ByVal fileName As String, ByVal linkToFile As Microsoft.Office.Core.MsoTriState, ByVal saveWithDocument As Microsoft.Office.Core.MsoTriState, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)
            Dim sheet As ISheet = ws.Sheet
            ' linkToFile and saveWithDocument are ignored, and the file is always embedded as PNG.
            ' Excel honours both flags and reads other image formats too.
            Dim pictureIndex As Integer = ws.Parent.Book.AddPicture(File.ReadAllBytes(fileName), PictureType.PNG)
            Dim c1, dx1, c2, dx2, r1, dy1, r2, dy2 As Integer
            Locate(left, True, c1, dx1) : Locate(left + width, True, c2, dx2)
            Locate(top, False, r1, dy1) : Locate(top + height, False, r2, dy2)
            Dim patriarch As IDrawing = If(sheet.DrawingPatriarch, sheet.CreateDrawingPatriarch())
            patriarch.CreatePicture(New HSSFClientAnchor(dx1, dy1, dx2, dy2, c1, r1, c2, r2), pictureIndex)
        End Sub

        ' Turns a distance in points into a column (row) index plus the HSSF offset inside it
        ' (1/1024 of the column width, 1/256 of the row height).
        Private Sub Locate(ByVal points As Double, ByVal isColumn As Boolean, ByRef index As Integer, ByRef offset As Integer)
            index = 0
            Do
                Dim size As Double
                If isColumn Then
                    size = ws.Sheet.GetColumnWidthInPixels(index) * 72.0 / 96.0
                Else
                    Dim r As IRow = ws.Sheet.GetRow(index)
                    size = If(r Is Nothing, ws.Sheet.DefaultRowHeightInPoints, r.HeightInPoints)
                End If
                If size <= 0 OrElse points < size Then
                    offset = If(size <= 0, 0, CInt(Math.Floor(points / size * If(isColumn, 1023, 255))))
                    Return
                End If
                points -= size
                index += 1
            Loop
        End Sub
    End Class
End Namespace
