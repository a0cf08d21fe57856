' Shows event log records from a SQL Server stored procedure in a read-only grid, re-querying
' whenever the filter control changes and exporting the loaded table to Excel. The host must set
' ConnectionString, and LanguageID if it is used, before calling Open, which opens the filter and
' then runs the first query. PopulateEventLogs stores the fetched table in _dataSource, which the
' export handler reads later. A double-clicked row's EventLogID opens a detail dialog.
Imports CSAdmin
Imports CSAdmin.CSLocalizationAdmin
Imports System.Data.SqlClient
Imports RalbeVex
Imports CSError
Imports CSEventLogCategory

Public Class EventLogView

    Private _init As Boolean
    ''' <summary>
    ''' Last successfully loaded table, kept so export works without re-querying; a failed load
    ''' leaves the previous table here.
    ''' </summary>
    Private _dataSource As DataTable
    Private _ConnectionString As String
    Private _LanguageID As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Open()
        ' The filter is opened first because the query below reads its SearchCondition.
        ctlFilter.Open(ConnectionString)
        PopulateEventLogs()
    End Sub

    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    Public Property LanguageID() As Integer
        Get
            Return _LanguageID
        End Get
        Set(ByVal value As Integer)
            _LanguageID = value
        End Set
    End Property

    Private Sub PopulateEventLogs()
        ' An empty connection string skips the query entirely, leaving the grid as it was.
        If ConnectionString.Length = 0 Then
            Return
        End If

        Cursor = Cursors.WaitCursor

        ' The grid is unbound and hidden during the load and is shown again only after a
        ' successful fill, so on an exception it stays hidden.
        If Not dgvItems.DataSource Is Nothing Then
            dgvItems.DataSource = Nothing
        End If
        dgvItems.Visible = False

        Dim cn As SqlConnection = New SqlConnection(ConnectionString)
        Try
            ' Get a SqlCommand object to call a stored procedure
            Dim cm As SqlCommand = New SqlCommand("cssp_GetEventLogs", cn)
            cm.CommandType = CommandType.StoredProcedure

            cm.Parameters.Add(New SqlParameter("@Condition", ctlFilter.SearchCondition))
            ' The global g_UserID is passed alongside the filter's condition text.
            cm.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))

            ' Execute the command
            Dim da As SqlDataAdapter = New SqlDataAdapter(cm)
            Dim ds As New DataSet
            cn.Open()
            da.Fill(ds, "EventLog")

            _dataSource = ds.Tables("EventLog")

            dgvItems.DataSource = _dataSource
            dgvItems.ReadOnly = True
            dgvItems.AutoResizeColumns()
            LocalizeDataGrid()

            da.Dispose()
            cm.Dispose()
            dgvItems.Visible = True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            ' The connection is closed and the cursor restored on both the success and the error
            ' path.
            If cn.State = ConnectionState.Open Then cn.Close()
            cn.Dispose()
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub LocalizeDataGrid()
        ' Only a culture name equal to "zh-Hans", ignoring case, proceeds; every other culture
        ' keeps the column names from the query.
        If String.Compare(System.Threading.Thread.CurrentThread.CurrentCulture.Name, "zh-Hans", True) <> 0 Then Return

        Dim c_colIndex As Integer

        For c_colIndex = 0 To dgvItems.ColumnCount - 1
            ' Matching is on the current header text, so a column whose name is not listed keeps
            ' its header.
            Select Case dgvItems.Columns(c_colIndex).HeaderText
                Case "EventLogID" : dgvItems.Columns(c_colIndex).HeaderText = "日志ID"
                Case "LogTime" : dgvItems.Columns(c_colIndex).HeaderText = "记录时间"
                Case "Level" : dgvItems.Columns(c_colIndex).HeaderText = "事件级别"
                Case "Category" : dgvItems.Columns(c_colIndex).HeaderText = "类别"
                Case "Source" : dgvItems.Columns(c_colIndex).HeaderText = "数据源"
                Case "AccessType" : dgvItems.Columns(c_colIndex).HeaderText = "访问类型"
                Case "User" : dgvItems.Columns(c_colIndex).HeaderText = "用户名"
                Case "PatientID" : dgvItems.Columns(c_colIndex).HeaderText = "病人ID"
                Case "EntityID" : dgvItems.Columns(c_colIndex).HeaderText = "关联事件ID"
                Case "Institution" : dgvItems.Columns(c_colIndex).HeaderText = "医院/单位"
            End Select
        Next

    End Sub

    Private Sub ctlFilter_ExportLogs(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlFilter.ExportLogs
        If _dataSource Is Nothing Then Return

        ' Excel is late-bound through COM, so every member call below is resolved at run time.
        Dim app As Object = CreateObject("Excel.Application")
        app.Workbooks.Add()
        app.ActiveSheet.Name = "Event Logs"
        app.Visible = True
        ' This placeholder is overwritten by the first column name once the headers are written.
        app.Range("A1").Value = "Loading the DataSet...."

        Try
            ' Screen updates are suspended for the cell-by-cell copy and restored in Finally even
            ' if an error occurs.
            app.ScreenUpdating = False
            Dim dt As DataTable = _dataSource
            Dim dc As DataColumn
            Dim nRows As Integer
            Dim i As Integer = 0

            '**** Set Column Captions
            For Each dc In dt.Columns
                app.Range("A1").Offset(0, i).Value = dc.ColumnName
                ' After the loop, i equals the column count; it sizes each data row below.
                i += 1
            Next

            '**** Append all DataTable Rows
            For nRows = 0 To dt.Rows.Count - 1
                ' Row n is written starting n rows below A2; with 3 columns, row 0 fills A2:C2
                ' from its ItemArray.
                app.Range("A2").Offset(nRows).Resize(1, i).Value = dt.Rows(nRows).ItemArray
            Next

        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            app.ScreenUpdating = True
        End Try

        ' Filter and formatting are applied after the Try, so they run even when the copy failed
        ' part-way.
        app.ActiveSheet.Range("A1").AutoFilter() ' Turn Auto Filters ON
        app.ActiveSheet.Range("A1").AutoFormat(MSOffice.OfficeConst.XlRangeAutoFormat.xlRangeAutoFormatSimple)

        app = Nothing
    End Sub

    Private Sub ctlFilter_FilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlFilter.FilterChanged
        PopulateEventLogs()
    End Sub

    Private Sub OpenEventLog()
        Dim selID As Integer = GetActiveRowID()
        ' GetActiveRowID returns -1 when no row is current, so this guard also covers an empty
        ' grid.
        If selID <= 0 Then Return

        Using dlg As New EventLogDialog()
            dlg.EventLogID = selID
            dlg.LanguageID = LanguageID
            dlg.ShowDialog()
        End Using
    End Sub

    Private Function GetActiveRowID() As Integer
        If dgvItems.CurrentRow Is Nothing OrElse dgvItems.CurrentRow.Index < 0 Then
            Return -1
        End If

        ' Assumes the bound row is a DataRowView with an "EventLogID" column convertible to
        ' Integer.
        Return CType(CType(dgvItems.CurrentRow.DataBoundItem, DataRowView).Row("EventLogID"), Integer)
    End Function

    Private Sub dgvItems_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItems.CellDoubleClick
        OpenEventLog()
    End Sub

End Class
