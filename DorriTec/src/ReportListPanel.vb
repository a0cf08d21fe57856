' Lists the reports a user may see in a grid, filtered by category or by a search term, and lets
' the user open, create, edit or delete them. Open stores the user and connection details in
' shared g_ fields and then fills the category combo. Filling the combo selects "All", and that
' selection change loads the report list. Every query opens its own SqlConnection from
' g_ConnectionString. Rows whose reportTypeIDColumn is 0 are treated as built-in and cannot be
' deleted, edited or opened.
Imports PtDataAdaptor.UID.UserTypes
Imports FenraLix
Imports System.Data.SqlClient

Public Class ReportListPanel
    ''' <summary>
    ''' Only writes the shared connection string, so a later call to Open with another string
    ''' replaces it.
    ''' </summary>
    Public WriteOnly Property ConnectionString As String
        Set(value As String)
            g_ConnectionString = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by g_HomeInstitutionID, which is narrowed to Int16 when read.
    ''' </summary>
    Public Property InstitutionID As Int16
        Get
            Return CType(g_HomeInstitutionID, Int16)
        End Get
        Set(value As Int16)
            g_HomeInstitutionID = value
        End Set
    End Property
    ''' <summary>
    ''' Open must run before any toolbar action, because every query reads g_UserID and
    ''' g_ConnectionString.
    ''' </summary>
    Public Sub Open(userID As Integer, homeInstitutionID As Integer, homeInstitutionAbbrev As String, patientAccessLevel As Int16, userType As PtDataAdaptor.UID.UserTypes, connectionString As String)
        g_UserID = userID
        g_ConnectionString = connectionString
        g_HomeInstitutionID = homeInstitutionID
        g_HomeInstitutionAbbrev = homeInstitutionAbbrev
        g_PatientAccessLevel = patientAccessLevel
        ' Mono lays a ToolStripTextBox out at width 0 unless its box has a minimum width.
        txtSearch.TextBox.MinimumSize = New Size(100, 0)

        ' Runs after the fields above are set because the category query passes g_UserID.
        PopulateReportCategories()

        ' Any user type other than None loses new, edit and delete, plus the type column; open,
        ' refresh and search stay available.
        If userType <> None Then
            tsbtnDelete.Visible = False
            tsbtnNew.Visible = False
            tsbtnEdit.Visible = False
            ToolStripSeparator4.Visible = False
            reportTypeIDColumn.Visible = False
        End If
    End Sub
    Private Sub PopulateReportCategories()
        If tscboCategory.Items.Count > 0 Then
            tscboCategory.Items.Clear()
        End If
        ' "All" with ID 0 always comes first, and PopulateReportList treats category 0 as no
        ' filter.
        tscboCategory.Items.Add(New ItemWithID(0, "All"))

        Dim sqlConn As New SqlConnection(g_ConnectionString)

        ' The connection is opened inside Try, so the Finally block closes it only when the Open
        ' call succeeded.
        Try
            Dim sqlCmd As New SqlCommand("rptsp_GetUserReportCategories", sqlConn)
            sqlCmd.CommandType = CommandType.StoredProcedure
            sqlCmd.Parameters.Add(New SqlParameter("@UserID", g_UserID))
            sqlConn.Open()
            Dim sqlReader As SqlDataReader
            sqlReader = sqlCmd.ExecuteReader
            Do While sqlReader.Read
                ' Each row of the procedure's result supplies an ID and a Desc column for one
                ' combo entry.
                Dim item = New ItemWithID(CType(sqlReader("ID"), Int32), CType(sqlReader("Desc"), String))
                tscboCategory.Items.Add(item)
            Loop
        Catch ex As Exception
            ' On failure the combo keeps "All" and any rows read before the error.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If sqlConn IsNot Nothing Then
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End If
        End Try
        ' The count is at least 1 here. Clear left the index at -1, so setting 0 raises
        ' SelectedIndexChanged, which loads the report list.
        If tscboCategory.Items.Count > 0 Then
            tscboCategory.SelectedIndex = 0
        End If
    End Sub

    Private Sub PopulateReportList()
        Dim reportCategoryID As Short = 0 'all

        If Not tscboCategory.SelectedItem Is Nothing Then
            ' ID is narrowed into a Short, so the value 0 from "All" keeps its no-filter meaning.
            reportCategoryID = CType(tscboCategory.SelectedItem, ItemWithID).ID
        End If

        Try
            ' The adapter gets a fresh connection on every call, and Using disposes it once Fill
            ' returns.
            Using cnn As New SqlConnection(g_ConnectionString)
                AdmReportsTableAdapter.Connection = cnn

                AdmReportsTableAdapter.Fill(ReportsDataSet.AdmReports,
                                            reportCategoryID,
                                            g_UserID)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub tsbtnNew_Click(sender As Object, e As EventArgs) Handles tsbtnNew.Click
        ' Passes -1 as ReportID, whereas the edit path passes the selected row's ID.
        Dim reportEditor = New ReportEditor With {.ReportID = -1}
        ' The list is reloaded only when the dialog result converts to True.
        If reportEditor.ShowDialog() Then
            PopulateReportList()
        End If
    End Sub

    Private Sub tsbtnDelete_Click(sender As Object, e As EventArgs) Handles tsbtnDelete.Click
        ' CurrentRow is Nothing when the grid has no rows.
        If AdmReportsDataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim curIndex As Integer = AdmReportsDataGridView.CurrentRow.Index

        If curIndex >= 0 Then
            Dim reportID As Integer = CType(AdmReportsDataGridView.Item("reportIDColumn", curIndex).Value, Integer)
            ' A type ID of 0 marks a built-in row, which is refused before the confirmation
            ' prompt.
            If CType(AdmReportsDataGridView.Item("reportTypeIDColumn", curIndex).Value, Integer) = 0 Then
                MsgBox("You cannot delete a build-in report.", MsgBoxStyle.Information)
                Exit Sub
            End If
            Dim reportName As String = CType(AdmReportsDataGridView.Item("reportNameColumn", curIndex).Value, String)
            If MsgBox(String.Format("Do you really want to delete ""{0}""?", reportName), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' DeleteAReport shows its own errors, and the list reloads whether or not the
                ' delete succeeded.
                DeleteAReport(reportID)

                PopulateReportList()
            End If
        End If
    End Sub

    Private Sub tsbtnEdit_Click(sender As Object, e As EventArgs) Handles tsbtnEdit.Click
        If AdmReportsDataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim curIndex As Integer = AdmReportsDataGridView.CurrentRow.Index


        If curIndex >= 0 Then
            ' This uses the same built-in check as delete, so editors never receive a type 0
            ' report.
            If CType(AdmReportsDataGridView.Item("reportTypeIDColumn", curIndex).Value, Integer) = 0 Then
                MsgBox("This is a build-in report. You cannot change it.", MsgBoxStyle.Information)
                Exit Sub
            End If
            Dim reportID As Integer = CType(AdmReportsDataGridView.Item("reportIDColumn", curIndex).Value, Integer)
            Dim reportEditor = New ReportEditor With {.ReportID = reportID}

            If reportEditor.ShowDialog() Then
                PopulateReportList()
            End If
        End If
    End Sub

    Private Sub AdmReportsDataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles AdmReportsDataGridView.CellDoubleClick
        OpenReport()
    End Sub

    Private Sub DeleteAReport(reportID As Object)
        Dim sqlConn As New SqlConnection(g_ConnectionString)

        Try
            Dim sqlCmd As New SqlCommand("rptsp_DeleteReport", sqlConn)
            sqlCmd.CommandType = CommandType.StoredProcedure
            With sqlCmd.Parameters
                .Add(New SqlParameter("@reportID", reportID))
            End With
            sqlConn.Open()
            sqlCmd.ExecuteNonQuery()
            ' The command is disposed only when execution succeeds.
            sqlCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If sqlConn IsNot Nothing Then
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End If
        End Try
    End Sub

    Private Sub tsbtnRefresh_Click(sender As Object, e As EventArgs) Handles tsbtnRefresh.Click
        PopulateReportList()
    End Sub

    Private Sub tsbtnOpen_Click(sender As Object, e As EventArgs) Handles tsbtnOpen.Click
        OpenReport()
    End Sub

    ''' <summary>
    ''' Shared by the grid's double-click and the Open button.
    ''' </summary>
    Private Sub OpenReport()
        If AdmReportsDataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim curIndex As Integer = AdmReportsDataGridView.CurrentRow.Index

        If curIndex >= 0 Then
            Dim reportTypeID As Integer = CType(AdmReportsDataGridView.Item("reportTypeIDColumn", curIndex).Value, Integer)
            Dim reportID As Integer = CType(AdmReportsDataGridView.Item("reportIDColumn", curIndex).Value, Integer)
            Dim reportName As String = CType(AdmReportsDataGridView.Item("reportNameColumn", curIndex).Value, String)
            ' Built-in rows (type 0) do nothing when opened.
            If reportTypeID = 0 Then
                Exit Sub
            End If
            OpenSQLReport(reportID)
        End If
    End Sub

    Private Sub OpenSQLReport(reportID As Int32)
        ' The modal viewer gets the access level stored by Open, and Using disposes it after it
        ' closes.
        Using sqlReportView = New SQLReportViewForm With
            {
                .PatientListLevel = g_PatientAccessLevel,
                .ReportID = reportID
            }
            sqlReportView.ShowDialog()
        End Using
    End Sub

    Private Sub tscboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscboCategory.SelectedIndexChanged
        PopulateReportList()
    End Sub

    Private Sub txtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyUp
        ' Pressing Enter in the search box acts the same as the search button.
        If e.KeyCode = Keys.Enter Then
            SearchReport()
        End If
    End Sub

    Private Sub tsbrnSearch_Click(sender As Object, e As EventArgs) Handles tsbrnSearch.Click
        SearchReport()
    End Sub

    Private Sub SearchReport()
        Dim searchFor As String
        ' Only trailing spaces are removed, so leading spaces stay part of the term.
        searchFor = txtSearch.Text.TrimEnd()

        ' Empty or one-character terms are ignored and leave the current list as it is.
        If searchFor.Length <= 1 Then Exit Sub

        Try
            ' Wraps the term in % on each side it lacks: "ab" becomes "%ab%" and "%ab" becomes
            ' "%ab%".
            If Not searchFor.StartsWith("%") Then searchFor = "%" & searchFor
            If Not searchFor.EndsWith("%") Then searchFor = searchFor & "%"

            Using cnn As New SqlConnection(g_ConnectionString)
                AdmReportsTableAdapter.Connection = cnn

                ' SearchBy receives the term and user but not the selected category, and fills the
                ' same AdmReports table the grid shows.
                AdmReportsTableAdapter.SearchBy(ReportsDataSet.AdmReports,
                                            searchFor,
                                            g_UserID)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
