Imports Xunit

Public Class CSUserTests

    ''' <summary>
    ''' Searches all nested controls and takes the first match. If there is none, indexing the empty
    ''' result throws.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Type(parent As Control, newPassword As String, confirm As String)
        Find(Of TextBox)(parent, "NewPasswordTextBox").Text = newPassword
        Find(Of TextBox)(parent, "ConfirmPasswordTextBox").Text = confirm
    End Sub

    ''' <summary>
    ''' Only the first case passes: eight characters with an upper-case letter, a lower-case letter,
    ''' a digit and a symbol, confirmed exactly. The others are too short, lack a required kind of
    ''' character, or have a mismatched confirmation.
    ''' </summary>
    <Theory>
    <InlineData("Abcdef1!", "Abcdef1!", True)>
    <InlineData("Abc1!", "Abc1!", False)>
    <InlineData("12345678!", "12345678!", False)>
    <InlineData("abcdefg!", "abcdefg!", False)>
    <InlineData("Abcdefg1", "Abcdefg1", False)>
    <InlineData("Abcdef1!", "Abcdef1?", False)>
    Public Sub StrongPasswordNeedsLengthLetterNumberSpecialAndMatchingConfirmation(pwd As String, confirm As String, accepted As Boolean)
        Using panel As New StrongPWDPanel()
            Dim raised As Integer = 0
            AddHandler panel.PasswordComplete, Sub() raised += 1
            Type(panel, pwd, confirm)
            ' StrongPassword holds the password only when it is accepted, and "" otherwise.
            Assert.Equal(If(accepted, pwd, ""), panel.StrongPassword)
            ' PasswordComplete is raised on either outcome, at least once.
            Assert.True(raised > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordDialogEnablesOKOnlyWithOldPasswordAndAStrongNewOne()
        Using dlg As New ChangePasswordDialog()
            dlg.UserName = "jdoe"
            Dim ok = Find(Of Button)(dlg, "OK_Button")
            Type(dlg, "Abcdef1!", "Abcdef1!")
            ' A strong new password alone does not enable OK; OldPassword is needed too.
            Assert.False(ok.Enabled)
            dlg.OldPassword = "old"
            Assert.True(ok.Enabled)
            Assert.Equal("Abcdef1!", dlg.NewPassword)
            ' Clearing the confirmation disables OK again and empties NewPassword.
            Type(dlg, "Abcdef1!", "")
            Assert.False(ok.Enabled)
            Assert.Equal("", dlg.NewPassword)
        End Using
    End Sub

End Class
