''' <summary>
''' Records the reopening of a case: the caller sets the case, user and institution properties
''' before showing it, and OK sends them with the comment to ReopenCaseDataSet.Reopen, then closes
''' with OK.
''' </summary>
Friend Class ReopenCaseDialog
    Property CaseID As Integer
    Property UserName As String = ""
    Property UserID As Integer
    Property InstitutionID As Short

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim adpt As ReopenCaseDataSet = New ReopenCaseDataSet
        ' Reopen runs before DialogResult is set, so if it throws, the dialog does not close with
        ' OK.
        adpt.Reopen(CaseID, InstitutionID, UserID, UserName, CommentsTextBox.Text, g_ConnectionString)
        adpt.Dispose()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ReopenCaseDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ReopenDateLabel.Text = Date.Today.ToLongDateString()
        ReopenByLabel.Text = UserName
    End Sub

    Private Sub CommentsTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles CommentsTextBox.TextChanged
        ' Trim keeps OK disabled for whitespace-only comments; for example "   " trims to length
        ' 0.
        btnOK.Enabled = CommentsTextBox.Text.Trim.Length > 0
    End Sub
End Class
