' Microsoft.Office.Interop.Excel: a plain stand-in for Excel, for this system only (no COM, no Excel here).
' It holds only the members that the program calls, early-bound (012, 013) and late-bound through
' CreateObject("Excel.Application") (002, 003, 005, 012): under Mono, CreateObject finds the class whose
' ProgId fits in the .dll files of the program's folder, so this assembly need only sit beside the program.
' It keeps the cells written to it. What Excel would show on screen, it writes as one .csv file per sheet
' into the temp folder, printing each path, whenever the application is visible with screen updating on.
' Formatting (fonts, alignment, merging, filters, column widths, table styles) is kept or ignored, as a
' .csv file can't show it.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class Application
    Private _visible As Boolean
    Private _screenUpdating As Boolean = True

    Public ReadOnly Property Workbooks As New Workbooks(Me)
    Public ReadOnly Property ActiveWindow As New Window

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            Show()
        End Set
    End Property

    Public Property ScreenUpdating As Boolean
        Get
            Return _screenUpdating
        End Get
        Set(value As Boolean)
            _screenUpdating = value
            Show()
        End Set
    End Property

    Public ReadOnly Property ActiveSheet As Object
        Get
            If Workbooks.Count = 0 Then Return Nothing
            Return Workbooks(Workbooks.Count).ActiveSheet
        End Get
    End Property

    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Return CType(ActiveSheet, Worksheet).Range(Cell1, Cell2)
        End Get
    End Property

    ''' <summary>Writes every sheet of every workbook as a .csv file in the temp folder.</summary>
    Private Sub Show()
        If Not (_visible AndAlso _screenUpdating) Then Return
        For Each book As Workbook In Workbooks
            For Each sheet As Worksheet In book.Worksheets
                Dim name = $"{book.Name}-{sheet.Name}"
                For Each c In Path.GetInvalidFileNameChars().Append(" "c)
                    name = name.Replace(c, "_"c)
                Next
                Dim fileName = Path.Combine(Path.GetTempPath(), name & ".csv")
                sheet.WriteCsv(fileName)
                Console.WriteLine(fileName)
            Next
        Next
    End Sub
End Class

Public Class Window
    Public Property FreezePanes As Boolean
End Class

Public Class Workbooks
    Implements IEnumerable

    Private Shared _opened As Integer
    Private ReadOnly _app As Application
    Private ReadOnly _books As New List(Of Workbook)

    Friend Sub New(app As Application)
        _app = app
    End Sub

    Public Function Add() As Workbook
        ' Named like Excel's new books, with the process ID so that two runs don't share files.
        _opened += 1
        Dim book As New Workbook($"Excel-{Process.GetCurrentProcess().Id}-Book{_opened}")
        _books.Add(book)
        Return book
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _books.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Workbook
        Get
            Return _books(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _books.GetEnumerator()
    End Function
End Class

Public Class Workbook
    Friend ActiveSheet As Worksheet
    Friend TablesAdded As Integer

    Public ReadOnly Property Name As String
    Public ReadOnly Property Worksheets As Sheets
    Public Property Password As String = ""

    Friend Sub New(bookName As String)
        Name = bookName
        Worksheets = New Sheets(Me)
        ActiveSheet = Worksheets.Add()
    End Sub

    Public ReadOnly Property Sheets As Sheets
        Get
            Return Worksheets
        End Get
    End Property
End Class

Public Class Sheets
    Implements IEnumerable

    Private ReadOnly _book As Workbook
    Private ReadOnly _sheets As New List(Of Worksheet)

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    ''' <summary>Adds a sheet after After, else at the end, and makes it active.</summary>
    Public Function Add(Optional After As Object = Nothing) As Object
        Dim sheet As New Worksheet(_book, $"Sheet{_sheets.Count + 1}")
        If After IsNot Nothing Then
            _sheets.Insert(_sheets.IndexOf(CType(After, Worksheet)) + 1, sheet)
        Else
            _sheets.Add(sheet)
        End If
        _book.ActiveSheet = sheet
        Return sheet
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _sheets.Count
        End Get
    End Property

    ''' <summary>A sheet by its 1-based position or by its name.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Object
        Get
            If TypeOf Index Is String Then
                Return _sheets.First(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End If
            Return _sheets(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _sheets.GetEnumerator()
    End Function
End Class

Public Enum XlHAlign
    xlHAlignCenter = -4108
    xlHAlignLeft = -4131
End Enum

Public Enum XlVAlign
    xlVAlignCenter = -4108
    xlVAlignTop = -4160
End Enum

Public Enum XlListObjectSourceType
    xlSrcRange = 1
End Enum

Public Enum XlYesNoGuess
    xlYes = 1
End Enum
