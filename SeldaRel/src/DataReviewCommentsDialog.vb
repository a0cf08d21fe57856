''' <summary>
''' Edits a block of review comment text in a modal dialog: the caller sets CommentsBody, the form
''' copies it into the text box on load, and only OK writes the edited text back and returns
''' DialogResult.OK.
''' </summary>
Public Class DataReviewCommentsDialog
    Private _CommentsBody As String
    Public Property CommentsBody() As String
        Get
            Return _CommentsBody
        End Get
        Set(ByVal value As String)
            _CommentsBody = value
        End Set
    End Property
    Private Sub DataReviewCommentsDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CommentsTextBox.Text = CommentsBody
    End Sub
    Private Sub OKToolStripButton_Click(sender As Object, e As EventArgs) Handles OKToolStripButton.Click
        CommentsBody = CommentsTextBox.Text
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' Cancel leaves CommentsBody as the caller set it, so any edits in the text box are discarded.
    ''' </summary>
    Private Sub CancelToolStripButton_Click(sender As Object, e As EventArgs) Handles CancelToolStripButton.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
