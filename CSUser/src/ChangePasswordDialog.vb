''' <summary>
''' Asks for the current password and a new one. The new password must pass StrongPWDPanel's
''' rules and be typed twice before OK is enabled.
''' </summary>
Public Class ChangePasswordDialog

    Public Property UserName() As String
        Get
            Return UserNameTextBox.Text
        End Get
        Set(ByVal value As String)
            UserNameTextBox.Text = value
        End Set
    End Property

    Public Property OldPassword() As String
        Get
            Return OldPasswordTextBox.Text
        End Get
        Set(ByVal value As String)
            OldPasswordTextBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Empty until the new password passes every rule and both entries match.
    ''' </summary>
    Public ReadOnly Property NewPassword() As String
        Get
            Return StrongPWDPanel1.StrongPassword
        End Get
    End Property

    Private Sub EnableOKButton() Handles StrongPWDPanel1.PasswordComplete, OldPasswordTextBox.TextChanged
        OK_Button.Enabled = OldPasswordTextBox.Text.Length > 0 AndAlso NewPassword.Length > 0
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
