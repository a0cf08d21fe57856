' Microsoft.Office.Interop.Excel: a plain stand-in for Excel's sheets and ranges (see Application.vb).
' A sheet keeps the values written to its cells; a Range is a rectangle of cells on it.
Imports System.Globalization
Imports System.IO

Public Class Worksheet
    Private _cells As New Dictionary(Of (Row As Integer, Col As Integer), Object)
    Private ReadOnly _book As Workbook

    Public Property Name As String
    Public ReadOnly Property ListObjects As ListObjects

    Friend Sub New(book As Workbook, sheetName As String)
        _book = book
        Name = sheetName
        ListObjects = New ListObjects(book)
    End Sub

    ''' <summary>All cells; Cells(row, column) is one cell.</summary>
    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, 0, 0, RangeKinds.Cells)
        End Get
    End Property

    ''' <summary>All rows; Rows(n) is row n.</summary>
    Public ReadOnly Property Rows As Range
        Get
            Return New Range(Me, 1, 1, 0, 0, RangeKinds.Rows)
        End Get
    End Property

    ''' <summary>All columns; Columns(n) is column n.</summary>
    Public ReadOnly Property Columns As Range
        Get
            Return New Range(Me, 1, 1, 0, 0, RangeKinds.Columns)
        End Get
    End Property

    ''' <summary>The cells from Cell1 to Cell2, each a Range or an address such as "A1" or "A1:C3".</summary>
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Dim a = ToRange(Cell1)
            Dim b = If(Cell2 Is Nothing, a, ToRange(Cell2))
            Dim top = Math.Min(a.Row, b.Row), left = Math.Min(a.Column, b.Column)
            Return New Range(Me, top, left, Math.Max(a.LastRow, b.LastRow) - top + 1, Math.Max(a.LastColumn, b.LastColumn) - left + 1, RangeKinds.Cells)
        End Get
    End Property

    Public Function [Select]() As Object
        _book.ActiveSheet = Me
        Return Nothing
    End Function

    Private Function ToRange(cell As Object) As Range
        If TypeOf cell Is Range Then Return CType(cell, Range)
        Dim parts = CStr(cell).Split(":"c)
        Dim first = ParseAddress(parts(0)), last = ParseAddress(parts(parts.Length - 1))
        Return New Range(Me, first.Row, first.Col, last.Row - first.Row + 1, last.Col - first.Col + 1, RangeKinds.Cells)
    End Function

    ''' <summary>"B3" gives row 3, column 2; "$AA$10" gives row 10, column 27.</summary>
    Private Shared Function ParseAddress(address As String) As (Row As Integer, Col As Integer)
        Dim col = 0, row = 0
        For Each ch In address.Replace("$", "").ToUpperInvariant()
            If Char.IsLetter(ch) Then
                col = col * 26 + (AscW(ch) - AscW("A"c) + 1)
            Else
                row = row * 10 + (AscW(ch) - AscW("0"c))
            End If
        Next
        Return (row, col)
    End Function

    Friend Function GetCell(row As Integer, col As Integer) As Object
        Dim value As Object = Nothing
        _cells.TryGetValue((row, col), value)
        Return value
    End Function

    Friend Sub SetCell(row As Integer, col As Integer, value As Object)
        _cells((row, col)) = value
    End Sub

    Friend ReadOnly Property UsedRows As Integer
        Get
            Return If(_cells.Count = 0, 0, _cells.Keys.Max(Function(k) k.Row))
        End Get
    End Property

    Friend ReadOnly Property UsedColumns As Integer
        Get
            Return If(_cells.Count = 0, 0, _cells.Keys.Max(Function(k) k.Col))
        End Get
    End Property

    ''' <summary>Removes rows first to first + count - 1 and moves the rows below up.</summary>
    Friend Sub DeleteRows(first As Integer, count As Integer)
        Dim moved As New Dictionary(Of (Row As Integer, Col As Integer), Object)
        For Each kv In _cells
            If kv.Key.Row < first Then
                moved(kv.Key) = kv.Value
            ElseIf kv.Key.Row >= first + count Then
                moved((kv.Key.Row - count, kv.Key.Col)) = kv.Value
            End If
        Next
        _cells = moved
    End Sub

    ''' <summary>Writes the used cells, from A1, as comma-separated lines (UTF-8).</summary>
    Friend Sub WriteCsv(fileName As String)
        Dim lines As New List(Of String)
        For r = 1 To UsedRows
            Dim fields As New List(Of String)
            For c = 1 To UsedColumns
                Dim text = Convert.ToString(GetCell(r, c), CultureInfo.InvariantCulture)
                If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                    text = """" & text.Replace("""", """""") & """"
                End If
                fields.Add(text)
            Next
            lines.Add(String.Join(",", fields))
        Next
        File.WriteAllLines(fileName, lines, Text.Encoding.UTF8)
    End Sub
End Class

''' <summary>
''' A rectangle of cells: Row and Column at its top left, RowCount by ColumnCount cells. A count of 0
''' runs to the end of the sheet (whole rows or columns).
''' </summary>
Public Class Range
    Private ReadOnly _kind As RangeKinds
    Private ReadOnly _rowCount, _columnCount As Integer

    Public ReadOnly Property Worksheet As Worksheet
    Friend ReadOnly Property Row As Integer
    Friend ReadOnly Property Column As Integer
    Public ReadOnly Property Font As New Font
    Public Property MergeCells As Object = False
    Public Property HorizontalAlignment As Object
    Public Property VerticalAlignment As Object

    Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, rowCount As Integer, columnCount As Integer, kind As RangeKinds)
        Worksheet = sheet
        Row = top
        Column = left
        _rowCount = rowCount
        _columnCount = columnCount
        _kind = kind
    End Sub

    Friend ReadOnly Property LastRow As Integer
        Get
            Return If(_rowCount = 0, Math.Max(Worksheet.UsedRows, Row), Row + _rowCount - 1)
        End Get
    End Property

    Friend ReadOnly Property LastColumn As Integer
        Get
            Return If(_columnCount = 0, Math.Max(Worksheet.UsedColumns, Column), Column + _columnCount - 1)
        End Get
    End Property

    ''' <summary>
    ''' Item(row, column) is one cell, counted from this range's top left; Item(n) is its n-th column
    ''' when the range is a set of columns, else its n-th row. Setting it sets the value.
    ''' </summary>
    Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            If ColumnIndex IsNot Nothing Then
                Return New Range(Worksheet, Row + CInt(RowIndex) - 1, Column + CInt(ColumnIndex) - 1, 1, 1, RangeKinds.Cells)
            ElseIf _kind = RangeKinds.Columns Then
                Return New Range(Worksheet, Row, Column + CInt(RowIndex) - 1, _rowCount, 1, RangeKinds.Columns)
            Else
                Return New Range(Worksheet, Row + CInt(RowIndex) - 1, Column, 1, _columnCount, RangeKinds.Rows)
            End If
        End Get
        Set(value As Object)
            CType(Item(RowIndex, ColumnIndex), Range).Value = value
        End Set
    End Property

    ''' <summary>
    ''' The value of the top left cell. Setting an array fills the cells row by row, one element each;
    ''' setting anything else puts it in every cell.
    ''' </summary>
    Public Property Value As Object
        Get
            Return Worksheet.GetCell(Row, Column)
        End Get
        Set(value As Object)
            Dim values = TryCast(value, Array)
            Dim i = 0
            For r = Row To LastRow
                For c = Column To LastColumn
                    If values Is Nothing Then
                        Worksheet.SetCell(r, c, value)
                    ElseIf i < values.Length Then
                        Worksheet.SetCell(r, c, values.GetValue(values.GetLowerBound(0) + i))
                    End If
                    i += 1
                Next
            Next
        End Set
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return New Range(Worksheet, Row, Column, _rowCount, _columnCount, RangeKinds.Columns)
        End Get
    End Property

    Public Function Offset(Optional RowOffset As Integer = 0, Optional ColumnOffset As Integer = 0) As Range
        Return New Range(Worksheet, Row + RowOffset, Column + ColumnOffset, _rowCount, _columnCount, RangeKinds.Cells)
    End Function

    Public Function Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
        Return New Range(Worksheet, Row, Column, If(RowSize Is Nothing, _rowCount, CInt(RowSize)), If(ColumnSize Is Nothing, _columnCount, CInt(ColumnSize)), RangeKinds.Cells)
    End Function

    ''' <summary>Deletes the rows this range covers; the rows below move up.</summary>
    Public Function Delete() As Object
        Worksheet.DeleteRows(Row, LastRow - Row + 1)
        Return Nothing
    End Function

    Public Function [Select]() As Object
        Return Worksheet.Select()
    End Function

    ' Column widths, filter buttons and table formats: nothing of them shows in a .csv file.
    Public Function AutoFit() As Object
        Return Nothing
    End Function

    Public Function AutoFilter() As Object
        Return Nothing
    End Function

    Public Function AutoFormat(Optional Format As Object = Nothing) As Object
        Return Nothing
    End Function
End Class

Friend Enum RangeKinds
    Cells
    Rows
    Columns
End Enum

Public Class Font
    Public Property Bold As Object = False
    Public Property Size As Object = 11
End Class

Public Class ListObjects
    Private ReadOnly _book As Workbook
    Private ReadOnly _tables As New List(Of ListObject)

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    ''' <summary>Makes Source a table, named Table1, Table2, ... in the order the workbook gets them.</summary>
    Public Function Add(Optional SourceType As XlListObjectSourceType = XlListObjectSourceType.xlSrcRange, Optional Source As Object = Nothing,
                        Optional XlListObjectHasHeaders As XlYesNoGuess = XlYesNoGuess.xlYes) As ListObject
        _book.TablesAdded += 1
        Dim table As New ListObject With {.Name = $"Table{_book.TablesAdded}", .Range = CType(Source, Range)}
        _tables.Add(table)
        Return table
    End Function

    ''' <summary>A table by its name or its 1-based position.</summary>
    Default Public ReadOnly Property Item(Index As Object) As ListObject
        Get
            If TypeOf Index Is String Then
                Return _tables.First(Function(t) String.Equals(t.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End If
            Return _tables(CInt(Index) - 1)
        End Get
    End Property
End Class

Public Class ListObject
    Public Property Name As String
    Public Property Range As Range
    Public Property TableStyle As Object
End Class
