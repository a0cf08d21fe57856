' Shows every report category as a checked list box and ticks those already linked to one report.
' Open loads the categories, then, for a positive report ID, ticks the linked ones.
' UpdateCategories saves the ticks by clearing the report's links and adding one per ticked item.
' Each database step opens its own connection from the shared connection string and reports
' failures in a message box instead of throwing. The methods share _reportID, which Open,
' UpdateCategories or the property can set.
Imports System.Data.SqlClient
Imports FenraLix

Public Class ReportCategoryListBox
    ''' <summary>
    ''' Report whose links are loaded and saved. A value of 0 or less skips both.
    ''' </summary>
    Private _reportID As Integer
    Public Property ReportID As Integer
        Get
            Return _reportID
        End Get
        Set(ByVal value As Integer)
            _reportID = value
        End Set
    End Property

    Public Sub Open(reportID As Integer)
        _reportID = reportID
        PopulateReportCategories()
        ' A report ID of 0 or less leaves every category unticked.
        If _reportID > 0 Then
            PopulateCategorySelections()
        End If
    End Sub

    Private Sub PopulateReportCategories()
        Dim item As ItemWithID
        ' Cleared first so that calling Open again does not add each category twice.
        If Me.Items.Count > 0 Then Me.Items.Clear()
        Dim g_Connection As New SqlConnection(g_ConnectionString)
        Try
            Dim command As New SqlCommand("rptsp_GetReportCategories", g_Connection)
            command.CommandType = CommandType.StoredProcedure
            g_Connection.Open()
            Dim datareader As SqlDataReader
            Dim id As Integer
            Dim categorydesc As String
            datareader = command.ExecuteReader
            While datareader.Read()
                ' Reads the columns by the names "id" and "desc". The ID becomes ItemWithID.ID,
                ' which the tick and save steps match on.
                id = CType(datareader("id"), Integer)
                categorydesc = datareader("desc").ToString
                item = New ItemWithID(id, categorydesc)
                Me.Items.Add(item, False)
            End While
            datareader.Close()
            command.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Closes the connection whether the read finished or threw.
            If Not g_Connection Is Nothing Then
                If g_Connection.State = ConnectionState.Open Then g_Connection.Close()
            End If
        End Try
    End Sub

    Private Sub PopulateCategorySelections()
        ' Skipped when no categories loaded, for example after a failed load.
        If Me.Items.Count > 0 Then
            Dim categoryid As Integer
            Dim g_Connection As New SqlConnection(g_ConnectionString)
            Try
                Dim command As New SqlCommand("rptsp_GetCategoriesOfAReport", g_Connection)
                command.CommandType = CommandType.StoredProcedure
                command.Parameters.Add(New SqlParameter("@reportID", _reportID))
                g_Connection.Open()
                Dim datareader As SqlDataReader
                datareader = command.ExecuteReader
                While datareader.Read()
                    categoryid = CType(datareader("categoryID"), Integer)
                    ' Ticks the matching list item. Category IDs returned for the report that are
                    ' not in the list are ignored.
                    CheckAUserGroupItem(categoryid)
                End While
                datareader.Close()
                command.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                If Not g_Connection Is Nothing Then
                    If g_Connection.State = ConnectionState.Open Then g_Connection.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Scans the list in order and ticks only the first item whose ID matches.
    ''' </summary>
    Private Sub CheckAUserGroupItem(categoryID As Integer)
        If Me.Items.Count > 0 Then
            For i As Integer = 0 To Me.Items.Count - 1
                If categoryID = CType(Me.Items.Item(i), ItemWithID).ID Then
                    Me.SetItemChecked(i, True)
                    Exit For
                End If
            Next
        End If
    End Sub

    Public Sub UpdateCategories(reportID As Integer)
        ' With 0 or less nothing is saved and _reportID keeps its old value.
        If reportID > 0 Then
            _reportID = reportID
            ' Replaces rather than merges: all links are removed, then each ticked item is added
            ' over its own connection. A failed add shows a message and the loop continues; a
            ' failed clear shows a message and nothing is added over the old links.
            If Not ClearCategory() Then Return
            ' Reads the ticks as they are when saving, so the links stored match exactly what is
            ' ticked.
            For j As Integer = 0 To Me.CheckedItems.Count - 1
                Dim categoryid As Integer = CType(Me.CheckedItems.Item(j), ItemWithID).ID
                AddAPermission(categoryid)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Inserts one report-category link.
    ''' </summary>
    Private Sub AddAPermission(categoryid As Integer)
        Dim g_Connection As New SqlConnection(g_ConnectionString)
        Try
            Dim command As New SqlCommand("rptsp_AddReportCategory", g_Connection)
            command.CommandType = CommandType.StoredProcedure
            command.Parameters.Add(New SqlParameter("@reportID", _reportID))
            command.Parameters.Add(New SqlParameter("@categoryID", categoryid))
            g_Connection.Open()
            command.ExecuteNonQuery()
            command.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not g_Connection Is Nothing Then
                If g_Connection.State = ConnectionState.Open Then g_Connection.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only if the clear procedure ran without an exception. UpdateCategories relies
    ''' on this to decide whether to add links.
    ''' </summary>
    Private Function ClearCategory() As Boolean
        Dim g_Connection As New SqlConnection(g_ConnectionString)
        Try
            Dim command As New SqlCommand("rptsp_ClearAReportCategory", g_Connection)
            command.CommandType = CommandType.StoredProcedure
            command.Parameters.Add(New SqlParameter("@reportID", _reportID))
            g_Connection.Open()
            command.ExecuteNonQuery()
            command.Dispose()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not g_Connection Is Nothing Then
                If g_Connection.State = ConnectionState.Open Then g_Connection.Close()
            End If
        End Try
    End Function
End Class
