''' <summary>
''' Asks why a form's signature is withdrawn. OK, offered once a reason is typed, confirms;
''' Reason holds the trimmed text.
''' </summary>
Public Class UnlockReasonDialog

    Public ReadOnly Property Reason As String
        Get
            Return txtReason.Text.Trim()
        End Get
    End Property

    Private Sub txtReason_TextChanged(sender As Object, e As EventArgs) Handles txtReason.TextChanged
        OK_Button.Enabled = Reason.Length > 0
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
