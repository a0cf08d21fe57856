' Shows rows from one of several stored-procedure lookups in a grid, and can copy them to Excel.
' Each Open method sets the heading label, runs its procedure with one parameter, keeps the first
' result table in _dataSource and calls Populate. Populate binds a DataView of that table to the
' grid and sizes the columns. ToExcel writes the grid's visible columns and rows to a new workbook
' through DataGridViewToExcel. Double-clicking a row raises ItemDoubleClick with the integer in
' that row's first column.
Imports System.Data.SqlClient

''' <summary>
''' Summary description for CategoryView.
''' </summary>
Public Class CategoryView
	Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Raised by a grid double-click, with the row's first-column value as the id.
    ''' </summary>
    Public Event ItemDoubleClick As EventHandler(Of DDItemDoubleClickEventArgs)
    Public Property AllowCopy As Boolean
        Get
            ' Any clipboard mode other than Disable counts as allowing copy.
            Return DataGridView1.ClipboardCopyMode <> DataGridViewClipboardCopyMode.Disable
        End Get

        Set(ByVal value As Boolean)
            If value Then
                ' When copying is enabled, copied data always includes the header text.
                Me.DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Else
                Me.DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the table from the last Open call that returned one. A failed query, or one that
    ''' returns no table, leaves the previous table in place, so Populate shows the old rows under
    ''' the new label.
    ''' </summary>
    Private _dataSource As DataTable

    Public Sub OpenPageLayoutByID(ByVal pageID As Integer, pageName As String)
        lblCategoryName.Text = pageName

        ' With no connection string only the label changes, and the grid keeps its earlier rows.
        If g_connectionString.Length > 0 Then
            Dim conn As New SqlConnection(g_connectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetElementsInAPage", conn)
                cmd.CommandType = CommandType.StoredProcedure

                With cmd
                    .Parameters.Add(New SqlParameter("@PageID", pageID))
                    conn.Open()
                    ' The connection is already open, so Fill leaves it open, and the Finally
                    ' block closes it.
                    Dim dataAdapter As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet
                    dataAdapter.Fill(ds)
                    ' Only the first result set is kept, and any further tables in ds are ignored.
                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)

                    End If

                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                conn.Close()

            End Try
            ' Populate runs after a caught failure too, and rebinds whatever _dataSource still
            ' holds.
            Populate()

        End If
    End Sub

    Public Sub OpenFormByID(ByVal formTypeID As Integer, formName As String)
        lblCategoryName.Text = formName

        If g_connectionString.Length > 0 Then
            Dim conn As New SqlConnection(g_connectionString)
            ' Unlike the other Open methods, this one catches only SqlException. Any other
            ' exception reaches the caller after Finally closes the connection, and Populate is
            ' skipped.
            Try
                Dim cmd As New SqlCommand("usp_GetElementsInAForm", conn)
                cmd.CommandType = CommandType.StoredProcedure

                With cmd
                    .Parameters.Add(New SqlParameter("@FormTypeID", formTypeID))
                    conn.Open()
                    Dim dataAdapter As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet
                    dataAdapter.Fill(ds)
                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)
                    End If

                End With
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                conn.Close()
            End Try
            Populate()
        End If
    End Sub

    Public Sub OpenCategoryByID(ByVal catID As Integer, catName As String)
        lblCategoryName.Text = catName

        If g_connectionString.Length > 0 Then
            Dim conn As New SqlConnection(g_connectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetItemsInACategory", conn)
                cmd.CommandType = CommandType.StoredProcedure

                With cmd
                    .Parameters.Add(New SqlParameter("@CategoryID", catID))
                    conn.Open()
                    Dim dataAdapter As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet
                    dataAdapter.Fill(ds)
                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)
                    End If

                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                conn.Close()
            End Try
            Populate()
        End If
    End Sub
    Public Sub OpenTable(ByVal tableName As String)
        lblCategoryName.Text = tableName

        If g_connectionString.Length > 0 Then
            Dim conn As New SqlConnection(g_connectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetDDItemsByDBTable", conn)
                cmd.CommandType = CommandType.StoredProcedure

                With cmd
                    ' The table name is sent as a parameter value, not placed in the command text.
                    .Parameters.Add(New SqlParameter("@DBTable", tableName))
                    conn.Open()
                    Dim dataAdapter As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet
                    dataAdapter.Fill(ds)
                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)
                    End If

                End With
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                conn.Close()
            End Try
            Populate()
        End If
    End Sub

    Private Sub Populate()
        ' The grid is hidden while it is rebound, and it stays hidden when there is no table.
        DataGridView1.Visible = False
        If _dataSource Is Nothing Then
            DataGridView1.DataSource = Nothing
            Return
        End If
        Dim dv As DataView
        ' Empty filter and sort strings with CurrentRows show every current row in table order.
        dv = New DataView(_dataSource, "", "", DataViewRowState.CurrentRows)


        DataGridView1.DataSource = dv
        DataGridView1.Visible = True

        ' Columns are sized to their displayed cells only when there are rows, then capped at 300
        ' pixels. A column sized to 450 ends at 300, and one sized to 120 keeps its width.
        If DataGridView1.RowCount > 0 Then
            DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
            For i As Integer = 0 To DataGridView1.ColumnCount - 1
                If DataGridView1.Columns(i).Width > 300 Then
                    DataGridView1.Columns(i).Width = 300
                End If
            Next

        End If
    End Sub

    Public Sub ToExcel()
        Dim xApp As Object
        Dim xBook As Object
        Dim xSheet As Object

        ' Excel is bound late through COM. CreateObject sits outside the Try, so a failure to
        ' start Excel reaches the caller instead of the message box.
        xApp = CreateObject("Excel.Application")

        Try
            xApp.Visible = True
            xBook = xApp.Workbooks.Add()

            ' When any column is visible, this notice in A1 is overwritten by the first header,
            ' because the export starts at row 1, column 1.
            xApp.Range("A1").Value = "Please wait while output data. This may take a long time..."
            xApp.ScreenUpdating = False

            xSheet = xBook.Worksheets(1)

            ' set first row to column headers
            Dim endRow As Integer = DataGridViewToExcel(DataGridView1, xSheet, 1, 1)

            xSheet.Columns.AutoFit()

            xApp.ScreenUpdating = True
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Screen updating is turned back on and the references are dropped here. Excel is not
            ' closed, so the workbook stays open.
            If xApp IsNot Nothing Then
                xApp.ScreenUpdating = True
                xBook = Nothing
                xApp = Nothing
                GC.Collect()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Writes the visible column headers on startRow and each grid row below them, placing visible
    ''' columns side by side from startCol, then returns the row just past the data. For example,
    ''' startRow 1 with three grid rows puts headers on row 1 and data on rows 2 to 4, and returns
    ''' 5.
    ''' </summary>
    Private Function DataGridViewToExcel(dgv As DataGridView, xSheet As Microsoft.Office.Interop.Excel.Worksheet, startRow As Integer, startCol As Integer) As Integer
        Dim currentColumn As Integer = startCol


        For i As Integer = 0 To dgv.Columns.Count - 1
            ' Hidden columns take no Excel column, so if grid column 1 is hidden, grid column 2
            ' lands in startCol + 1.
            If (dgv.Columns(i).Visible = True) Then
                xSheet.Cells(startRow, currentColumn) = dgv.Columns(i).HeaderText
                currentColumn += 1
            End If
        Next

        Dim currentRow As Integer = startRow + 1

        ' each subsequent row of data
        For i As Integer = 0 To dgv.RowCount - 1

            currentColumn = startCol

            For j As Integer = 0 To dgv.Columns.Count - 1
                If dgv.Columns(j).Visible = True Then
                    ' DateTime values are passed through CDate, and every other value is assigned
                    ' as the raw cell value.
                    If TypeOf (dgv.Rows(i).Cells(j).Value) Is DateTime Then
                        xSheet.Cells(currentRow, currentColumn) = CDate(dgv.Rows(i).Cells(j).Value)
                    Else
                        xSheet.Cells(currentRow, currentColumn) = dgv.Rows(i).Cells(j).Value
                    End If

                    currentColumn += 1
                End If
            Next
            currentRow += 1

        Next

        Return currentRow
    End Function

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' The handler uses the current row rather than the clicked cell, and stops when no row is
        ' current.
        If Me.DataGridView1.CurrentRow Is Nothing Then
            Return
        End If
        Dim idx As Integer = Me.DataGridView1.CurrentRow.Index
        If idx >= 0 Then
            ' The id comes from the first grid column, converted with CInt.
            Dim id As Integer = CInt(Me.DataGridView1.Item(0, idx).Value)
            RaiseEvent ItemDoubleClick(Me, New DDItemDoubleClickEventArgs(id))
        End If

    End Sub
End Class
