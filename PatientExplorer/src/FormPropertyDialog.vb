' Shows a form's properties and change history, and opens the data recorded before an update or
' delete. On load, both table adapters share one SQL connection built from g_ConnectionString and
' are filled for the FormID property, so the caller sets FormID before showing the dialog. A
' double-click on a history row, or the menu item, calls ViewEventLogData. That method writes the
' event log entry to a file, reads the file as XML and opens it in a PTFormAdaptor.
Imports CSError
Friend Class FormPropertyDialog

    Public Property FormID As Integer
    Public Property LanguageID As Integer

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub FormPropertyDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Me.FormPropertiesTableAdapter.Connection = New System.Data.SqlClient.SqlConnection(g_ConnectionString)
            Me.FormPropertiesTableAdapter.Fill(Me.FormPropertyDataSet.FormProperties, FormID)

            ' Reusing the properties adapter's connection keeps both fills on the same connection
            ' object.
            Me.FormHistoryTableAdapter.Connection = Me.FormPropertiesTableAdapter.Connection
            Me.FormHistoryTableAdapter.Fill(Me.FormPropertyDataSet.FormHistory, FormID)

        Catch ex As Exception
            ' A failure in either fill is reported here, and the dialog stays open with whatever
            ' was already filled.
            CSErrorHandler.Show(ex)
        End Try
    End Sub

#Region "Show the data of a history item"

    ''' <summary>Shows the data of the selected history item</summary>
    Private Sub FormHistoryDataGridView_DoubleClick(sender As Object, e As EventArgs) Handles dgvFormHistory.DoubleClick, mnuViewDataBeforeChange.Click
        ViewEventLogData()

    End Sub

    Private Sub ViewEventLogData()

        Dim rw As Integer, EventLogID As Long, AccessType As String

        ' A value of -1 for rw and 0 for EventLogID mean no row is selected, so the EventLogID > 0
        ' check below then does nothing.
        rw = -1
        If dgvFormHistory.CurrentRow IsNot Nothing Then rw = dgvFormHistory.CurrentRow.Index
        EventLogID = 0
        AccessType = ""
        If rw >= 0 Then
            If Not dgvFormHistory.CurrentRow Is Nothing Then

                Dim rv As DataRowView
                rv = dgvFormHistory.CurrentRow.DataBoundItem
                EventLogID = rv.Row("EventLogID")
                AccessType = rv.Row("AccessType").ToString
            End If
        End If


        If EventLogID > 0 Then
            ' Only Update and Delete entries lead to opening data; any other type gets the message
            ' below.
            If AccessType = "Update" Or AccessType = "Delete" Then

                Dim pAccessor As New RalbeVex.EventLogDataSet

                Dim FileName As String = pAccessor.OutputEventLogData(EventLogID, g_ConnectionString)
                ' An empty file name skips the viewer with no message.
                If FileName.Length > 0 Then

                    Dim XMLData As String = My.Computer.FileSystem.ReadAllText(FileName)

                    Try

                        'Open the Form as "Dirty" so a Cancel only rolls back the "recent" changes.
                        'Do not save it, otherwise the data will not be "modified"

                        Dim PatientID As Integer = Val(PatientIDLabel1.Text)
                        ' This local FormID hides the property and is read from the label, where
                        ' Val turns non-numeric text into 0.
                        Dim FormID As Integer = Val(FormIDLabel1.Text)
                        Me.Cursor = Cursors.WaitCursor

                        Dim PTFrm As New PTFormAdaptor
                        PTFrm.LanguageID = Me.LanguageID
                        PTFrm.SystemName = "Modify record"
                        PTFrm.Open(PatientID, FormID, XMLData, True)

                    Catch ex As Exception
                        MsgBox("Failed to open the historical data:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                    Finally
                        ' The file is deleted whether or not opening succeeded.
                        My.Computer.FileSystem.DeleteFile(FileName)
                        Me.Cursor = Cursors.Default
                    End Try
                End If
            Else
                MsgBox("No data available to view.", MsgBoxStyle.Information)
            End If
        End If

    End Sub
#End Region


End Class
