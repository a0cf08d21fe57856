''' <summary>
''' Shows one event log entry, identified by EventLogID, which the caller must set before the form
''' loads. The vEventLog row is loaded when the form opens, but the detail document is built only
''' the first time tab index 1 is selected.
''' </summary>
Friend Class EventLogDialog
    Property EventLogID As Integer
    Property ConnectionString As String
    Dim _detailReady As Boolean
    Dim _doc As String

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub EventLogDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.vEventLogTableAdapter.FillByID(Me.EventLogDataSet.vEventLog, CType(EventLogID, System.Nullable(Of Long)))
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            ' The flag makes OutputEventLogData run at most once per dialog, even when it returns
            ' an empty result, so later visits to the tab reuse the first outcome.
            If Not _detailReady Then
                Dim doc As String
                doc = EventLogDataSet.OutputEventLogData(EventLogID, ConnectionString)
                ' A non-empty result is used as the browser's navigation target; an empty one
                ' hides the browser instead.
                If doc.Length > 0 Then
                    DocWebBrowser.Navigate(doc)
                    DocWebBrowser.Visible = True
                Else
                    DocWebBrowser.Visible = False
                End If
                _detailReady = True
            End If
            CopyButton.Visible = True
        Else
            CopyButton.Visible = False
        End If
    End Sub

    Private Sub CopyButton_Click(sender As System.Object, e As System.EventArgs) Handles CopyButton.Click
        Clipboard.SetText(EventLogDataSet.EventLogData)
    End Sub
End Class
