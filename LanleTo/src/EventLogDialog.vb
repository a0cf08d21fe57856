' Shows one event-log record in a dialog, filling the bound dataset for EventLogID on load and, on
' the second tab, writing the record's detail to a file through OutputEventLogData and showing it
' in the embedded browser. The file path in _logFile is shared state: Open reads it back as form
' content for a patient form, and FormClosing deletes it. Open and Restore appear only on the
' second tab for "Patient data form" entries with access type Update, Delete or Restore. Restore
' runs a stored procedure with the log ID and the current user and institution.
Imports System.Data.SqlClient

Friend Class EventLogDialog

    ''' <summary>
    ''' Set after the first visit to tab index 1, so the detail file is generated at most once per
    ''' dialog, even when the output comes back empty.
    ''' </summary>
    Private _detailReady As Boolean
    ''' <summary>
    ''' An empty path means no detail file, and both Open and FormClosing check its length before
    ''' touching the disk.
    ''' </summary>
    Private _logFile As String = ""
    Public Property EventLogID As Integer
    Public Property LanguageID As Integer

    Private Sub OKToolStripButton_Click(sender As Object, e As EventArgs) Handles OKToolStripButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub EventLogDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.vEventLogTableAdapter.Connection = New SqlConnection(g_ConnectionString)
        Me.vEventLogTableAdapter.FillByID(Me.EventLogDataSet.vEventLog, EventLogID)

        ' Called after the fill, and it hides both buttons unless tab index 1 is the selected tab.
        ShowOpenButton()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            If Not _detailReady Then
                ' File is only generated once, but need to check whether an output is required
                _logFile = EventLogDataSet.OutputEventLogData(EventLogID, g_ConnectionString)

                ' An empty result hides the browser, and the Copy button then stays hidden because
                ' it mirrors the browser's visibility.
                If _logFile.Length > 0 Then
                    WebBrowser1.Navigate(_logFile)
                    WebBrowser1.Visible = True
                Else
                    WebBrowser1.Visible = False
                End If

                _detailReady = True
            End If


            ' Copy is offered only while the browser is visible, which happens only after it was
            ' navigated to a generated file.
            CopyToolStripButton.Visible = WebBrowser1.Visible
        Else
            CopyToolStripButton.Visible = False
        End If

        ShowOpenButton()
    End Sub

    Private Sub ShowOpenButton()
        Dim _showOpenButton As Boolean = False

        ' If "Patient data form" with "Update", "Delete" or "Restore" then show "Open" button (on log tab only)
        If TabControl1.SelectedIndex = 1 AndAlso
            SourceLabel1.Text = "Patient data form" AndAlso (AccessTypeLabel1.Text = "Update" Or AccessTypeLabel1.Text = "Delete" Or AccessTypeLabel1.Text = "Restore") Then

            _showOpenButton = True
        End If

        OpenToolStripButton.Visible = _showOpenButton
        RestoreToolStripButton.Visible = _showOpenButton
    End Sub

    Private Sub CopyToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyToolStripButton.Click
        ' Selects the whole rendered page before copying, so the clipboard receives the full log
        ' detail.
        WebBrowser1.Document.ExecCommand("SelectAll", False, Nothing)
        WebBrowser1.Document.ExecCommand("Copy", False, Nothing)
    End Sub

    Private Sub OpenToolStripButton_Click(sender As Object, e As EventArgs) Handles OpenToolStripButton.Click
        ' Load form content from log
        If _logFile.Length > 0 Then
            Try
                Cursor = Cursors.WaitCursor

                Dim _formContent As String = My.Computer.FileSystem.ReadAllText(_logFile)

                ' Val takes the leading numeric part of the text, so a blank or non-numeric label
                ' gives 0.
                Dim _patientID As Integer = CInt(Val(PatientIDLabel1.Text))
                Dim _entityID As Integer = CInt(Val(EntityIDLabel1.Text))

                Cursor = Cursors.WaitCursor
                Dim _formAdaptor As New PatientExplorer.PTFormAdaptor

                _formAdaptor.LanguageID = CShort(LanguageID)
                _formAdaptor.SystemName = "Modify record"

                _formAdaptor.Open(_patientID, _entityID, _formContent, False)
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)

            Finally
                Cursor = Cursors.Default
            End Try
        End If

        ' Also restores the cursor when no log file exists and the Try block is skipped.
        Cursor = Cursors.Default
    End Sub

    Private Sub EventLogDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Clean log (to ensure no data field left)
        If _logFile.Length > 0 Then
            Try
                ' Any deletion error is swallowed so that closing the dialog is never blocked.
                My.Computer.FileSystem.DeleteFile(_logFile)
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub RestoreToolStripButton_Click(sender As Object, e As EventArgs) Handles RestoreToolStripButton.Click
        If MsgBox("Do you really want to restore the data?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

            ' Read from the label rather than the EventLogID property, and a blank label gives 0.
            Dim _eventLogID As Long = CLng(Val(EventLogIDLabel1.Text))
            Dim _success As Boolean


            Cursor = Cursors.WaitCursor

            Using con As New SqlConnection(g_ConnectionString)
                Try
                    Using cmd As New SqlCommand("usp_RestoreFormDataFromLog", con) With {.CommandType = CommandType.StoredProcedure}
                        cmd.Parameters.Add(New SqlParameter("@EventLogID", _eventLogID))
                        cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
                        cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_InstitutionID))

                        con.Open()
                        cmd.ExecuteNonQuery()
                        _success = True
                    End Using
                Catch ex As Exception
                    Cursor = Cursors.Default
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)

                Finally
                    con.Close()
                    ' Runs on both success and failure, so the wait cursor never stays after the
                    ' procedure call.
                    Cursor = Cursors.Default
                End Try
            End Using


            ' The flag is set only after ExecuteNonQuery returns without an exception. A failure
            ' shows the error message instead.
            If _success Then
                MsgBox("The data has been restored successfully.", MsgBoxStyle.Information)
            End If


        End If
    End Sub
End Class
