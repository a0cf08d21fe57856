Imports System.Text.RegularExpressions

Public Class StrongPWDPanel
    Public Event PasswordComplete As EventHandler

    ''' <summary>
    ''' Returns the typed password only while the last Verify run passed every rule and the
    ''' confirmation matched; otherwise it returns an empty string, so callers can test for empty.
    ''' </summary>
    Public ReadOnly Property StrongPassword As String
        Get
            Dim myPWD As String
            If _passwordComplete Then
                myPWD = NewPasswordTextBox.Text
            Else
                myPWD = String.Empty
            End If
            Return myPWD
        End Get
    End Property

    ''' <summary>
    ''' Written only by Verify, so it always reflects the text as of the latest edit.
    ''' </summary>
    Private _passwordComplete As Boolean

    ''' <summary>
    ''' Handles both text boxes, so editing either the password or its confirmation re-runs every
    ''' check.
    ''' </summary>
    Private Sub NewPasswordTextBox_TextChanged(sender As Object, e As EventArgs) Handles NewPasswordTextBox.TextChanged, ConfirmPasswordTextBox.TextChanged
        Call Verify()
    End Sub

    Private Sub StrongPWDPanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Running the checks on load shows all indicators as failed before anything is typed.
        Call Verify()
    End Sub

    Private Sub Verify()
        Dim pwd As String = NewPasswordTextBox.Text
        ' Starts true; any failed rule below clears it, so a single failure is enough.
        _passwordComplete = True

        Dim oAlpha As Regex = New Regex("[a-zA-Z]")
        Dim oNumeric As Regex = New Regex("[0-9]")
        ' Matches any character that is not an ASCII letter or digit, so a space or accented
        ' letter also counts.
        Dim oSpecial As Regex = New Regex("[^a-zA-Z0-9]")

        ' For example, "abc12!x" has 7 characters and fails here even though it meets the other
        ' rules.
        If pwd.Length < 8 Then
            lblLength.ForeColor = Color.Red
            imgLength.Image = My.Resources.fail_16x16
            _passwordComplete = False
        Else
            lblLength.ForeColor = Color.Green
            imgLength.Image = My.Resources.success_16x16
        End If

        If oAlpha.Matches(pwd).Count <= 0 Then
            lblUppercase.ForeColor = Color.Red
            imgAlpha.Image = My.Resources.fail_16x16
            _passwordComplete = False
        Else
            lblUppercase.ForeColor = Color.Green
            imgAlpha.Image = My.Resources.success_16x16
        End If

        If oNumeric.Matches(pwd).Count <= 0 Then
            lblNumber.ForeColor = Color.Red
            imgNum.Image = My.Resources.fail_16x16
            _passwordComplete = False
        Else
            lblNumber.ForeColor = Color.Green
            imgNum.Image = My.Resources.success_16x16
        End If

        If oSpecial.Matches(pwd).Count <= 0 Then
            lblSpeclal.ForeColor = Color.Red
            imgSpecial.Image = My.Resources.fail_16x16
            _passwordComplete = False
        Else
            lblSpeclal.ForeColor = Color.Green
            imgSpecial.Image = My.Resources.success_16x16
        End If

        ' The confirmation is compared only after all four rules pass, so imgPass1 shows the rules
        ' alone and imgPass2 shows the rules plus a matching confirmation.
        If _passwordComplete Then
            imgPass1.Image = My.Resources.success_16x16
            _passwordComplete = (NewPasswordTextBox.Text = ConfirmPasswordTextBox.Text)
        Else
            imgPass1.Image = My.Resources.fail_16x16
        End If

        If _passwordComplete Then
            imgPass2.Image = My.Resources.success_16x16
        Else
            imgPass2.Image = My.Resources.fail_16x16
        End If

        ' Raised after every check, pass or fail, so listeners should read StrongPassword to learn
        ' the outcome.
        RaiseEvent PasswordComplete(Me, New EventArgs)
    End Sub
End Class
