' Checks a new password against four rules as the user types it into two boxes, and exposes the
' password once both boxes match. An edit in either box reruns Verify, which colours each rule
' label, sets the icons and stores the overall outcome in VerifyResult. PasswordVerified fires
' only when that outcome changes.
Imports System.Text.RegularExpressions

Public Class PasswordPanel

    Public Event PasswordVerified As EventHandler
    Public Property VerifyResult As Boolean

    Public ReadOnly Property Password As String
        Get
            ' A mismatch gives an empty string, so a mismatch looks the same as two empty boxes
            ' unless VerifyResult is checked.
            If ConfirmPasswordTextBox.Text = NewPasswordTextBox.Text Then
                Return NewPasswordTextBox.Text
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private Sub NewPasswordTextBox_TextChanged(sender As Object, e As EventArgs) Handles _
        NewPasswordTextBox.TextChanged, ConfirmPasswordTextBox.TextChanged
        Verify()
    End Sub

    Private Sub Verify()

        Dim pass As String = NewPasswordTextBox.Text
        Dim success As Boolean = True

        ' The letter class accepts either case, so lowercase alone passes the check shown on
        ' lblUppercase; the special class matches anything else, including spaces and accented
        ' letters.
        Dim alphaRegEx As Regex = New Regex("[a-zA-Z]")
        Dim numRegEx As Regex = New Regex("[0-9]")
        Dim specialRegEx As Regex = New Regex("[^a-zA-Z0-9]")


        ' Example: "abcdefg1!" has nine characters, a letter, a digit and "!", so all four checks
        ' pass.
        If pass.Length >= 8 Then
            lblLength.ForeColor = Color.Green
            imgLength.Image = My.Resources.success_icon
        Else
            lblLength.ForeColor = Color.Red
            imgLength.Image = My.Resources.fail_icon
            success = False
        End If

        Dim alphaMatches = alphaRegEx.Matches(pass)

        If alphaMatches.Count > 0 Then
            lblUppercase.ForeColor = Color.Green
            imgAlpha.Image = My.Resources.success_icon
        Else
            lblUppercase.ForeColor = Color.Red
            imgAlpha.Image = My.Resources.fail_icon
            success = False
        End If

        If numRegEx.Matches(pass).Count > 0 Then
            lblNumber.ForeColor = Color.Green
            imgNum.Image = My.Resources.success_icon
        Else
            lblNumber.ForeColor = Color.Red
            imgNum.Image = My.Resources.fail_icon
            success = False
        End If

        If specialRegEx.Matches(pass).Count > 0 Then
            lblSpeclal.ForeColor = Color.Green
            imgSpecial.Image = My.Resources.success_icon
        Else
            lblSpeclal.ForeColor = Color.Red
            imgSpecial.Image = My.Resources.fail_icon
            success = False
        End If

        ' imgPass1 shows only the four rules; the match with the confirm box is added afterwards,
        ' so imgPass2 shows both.
        If success Then
            imgPass1.Image = My.Resources.success_icon
            success = NewPasswordTextBox.Text = ConfirmPasswordTextBox.Text
        Else
            imgPass1.Image = My.Resources.fail_icon
        End If

        If success Then
            imgPass2.Image = My.Resources.success_icon
        Else
            imgPass2.Image = My.Resources.fail_icon
        End If

        ' VerifyResult starts False, so the first valid, matching input raises the event, and
        ' later keystrokes that keep it valid do not.
        If VerifyResult <> success Then
            VerifyResult = success
            RaiseEvent PasswordVerified(Me, New EventArgs)
        End If

    End Sub

End Class
