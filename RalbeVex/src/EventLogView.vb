' Shows event log rows from the cssp_GetEventLogs stored procedure in a read-only grid, filtered
' by ctlFilter's search condition and the current user setting. Setting ConnectionString passes it
' to the filter control and loads the grid. Later filter changes reload the grid, and a
' double-click opens EventLogDialog for the selected row's EventLogID. Exporting copies the last
' loaded table into a new Excel workbook through late binding. _dataSource holds that last loaded
' table and is shared by the grid and the export.
Imports CSError
Imports System.Data.SqlClient

Public Class EventLogView
    Private _connectionString As String = ""
    Private _init As Boolean
    Private _dataSource As DataTable

    Public Property ConnectionString() As String
        Get
            Return (_connectionString)
        End Get
        Set(ByVal Value As String)
            _init = True
            If (Not Value Is Nothing) Then
                ' A Nothing value is ignored, and assigning the current string again does not
                ' requery.
                If (_connectionString <> Value) Then
                    _connectionString = Value
                    ctlFilter.ConnectionString = Value
                    PopulateEventLogs()
                End If
            End If
            _init = False
        End Set
    End Property

    Private Sub PopulateEventLogs()
        ' With no connection string set, nothing is queried and the grid keeps its current state.
        If (ConnectionString.Length = 0) Then Return
        If (Not dgvItems.DataSource Is Nothing) Then dgvItems.DataSource = Nothing
        ' The grid stays hidden if the query fails, because it is shown again only as the last
        ' step of the Try block.
        dgvItems.Visible = False
        Dim conn As New SqlConnection(ConnectionString)
        Try
            Dim cmd As New SqlCommand("cssp_GetEventLogs", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@Condition", ctlFilter.SearchCondition))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            Dim adap As New SqlDataAdapter(cmd)
            Dim ds As New DataSet
            conn.Open()
            adap.Fill(ds, "EventLog")
            ' _dataSource is replaced only when Fill succeeds, so after a failed reload the export
            ' still uses the previous table.
            _dataSource = ds.Tables.Item("EventLog")
            dgvItems.DataSource = _dataSource
            dgvItems.ReadOnly = True
            dgvItems.AutoResizeColumns()
            adap.Dispose()
            cmd.Dispose()
            Me.dgvItems.Visible = True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            ' Runs on success and on failure, so each reload releases its connection.
            If (conn.State = ConnectionState.Open) Then conn.Close()
            conn.Dispose()
        End Try
    End Sub

    Private Sub OpenEventLog()
        Dim id As Integer
        id = GetActiveRowID()
        ' GetActiveRowID returns -1 when there is no current row, so no dialog opens.
        If (id > 0) Then
            Using dlg As New EventLogDialog
                dlg.ConnectionString = ConnectionString
                dlg.EventLogID = id
                dlg.ShowDialog()
            End Using
        End If
    End Sub

    Private Function GetActiveRowID() As Integer
        If dgvItems.CurrentRow Is Nothing OrElse dgvItems.CurrentRow.Index < 0 Then Return -1
        If Not dgvItems.CurrentRow Is Nothing Then
            Dim dr As DataRowView
            dr = dgvItems.CurrentRow.DataBoundItem
            ' The EventLogID column value is converted to Integer on return.
            Return dr.Row("EventLogID")
        Else
            Return -1
        End If
    End Function
    Private Sub ctlFilter_ExportLogs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlFilter.ExportLogs
        If Not _dataSource Is Nothing Then

            Dim xls As Object
            xls = CreateObject("Excel.Application")
            xls.Workbooks.Add()
            xls.ActiveSheet.Name = "Event Logs"
            xls.Visible = True
            xls.Range("A1").Value = "Loading the DataSet...."
            Try
                xls.ScreenUpdating = False
                With _dataSource
                    Dim dc As DataColumn
                    Dim r As Integer = 0
                    Dim i As Integer
                    For Each dc In .Columns
                        ' Writes the column names across row 1, and r ends as the column count
                        ' used as the width of each data row below.
                        xls.Range("A1").Offset(0, r).Value = dc.ColumnName
                        r += 1
                    Next
                    For i = 0 To .Rows.Count - 1
                        ' Each DataRow goes into one row of r cells in a single assignment, so
                        ' with 3 columns row 0 fills A2:C2 and row 1 fills A3:C3.
                        xls.Range("A2").Offset(i).Resize(1, r).Value = .Rows(i).ItemArray()
                    Next

                End With
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                ' Screen updating is turned back on even if writing the data failed.
                xls.ScreenUpdating = True
            End Try
            ' Runs after the Try block, so the filter and formatting are applied to whatever rows
            ' were written.
            With xls.ActiveSheet.Range("A1")
                .AutoFilter()
                .AutoFormat(MSOffice.OfficeConst.XlRangeAutoFormat.xlRangeAutoFormatSimple)
            End With
            xls = Nothing
        End If
    End Sub

    Private Sub ctlFilter_FilterChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlFilter.FilterChanged
        Me.PopulateEventLogs()
    End Sub

    Private Sub dgvItems_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItems.CellDoubleClick
        Me.OpenEventLog()
    End Sub
End Class
