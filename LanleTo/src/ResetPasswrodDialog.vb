''' <summary>
''' Collects a new password and an answer to a security question for the current user. The caller
''' sets SecureQuestion before showing the dialog. On load, Label3 shows a resource message filled
''' with g_Security.DomainUserName, and the combo box selects the item that matches that question.
''' OK is re-evaluated whenever PasswordPanel1 raises PasswordVerified or the answer text changes.
''' Clicking OK copies the answer and password into their properties and closes with
''' DialogResult.OK, while Cancel closes with DialogResult.Cancel.
''' </summary>
Public Class ResetPasswrodDialog

#Region " Properties "

    Private _SecureQuestion As String
    Public Property SecureQuestion() As String
        Get
            Return _SecureQuestion
        End Get
        Set(ByVal value As String)
            _SecureQuestion = value
        End Set
    End Property

    Private _SecureAnswer As String
    Public Property SecureAnswer() As String
        Get
            Return _SecureAnswer
        End Get
        Set(ByVal value As String)
            _SecureAnswer = value
        End Set
    End Property

    Private _Password As String
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

#End Region

#Region " Events "

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        SecureAnswer = AnswerTextBox.Text
        Password = PasswordPanel1.Password

        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        DialogResult = DialogResult.Cancel
        Close()

    End Sub

    Private Sub PasswordPanel1_PasswordVerified(sender As Object, e As EventArgs) Handles PasswordPanel1.PasswordVerified
        EnableOKButton()
    End Sub

    Private Sub AnswerTextBox_TextChanged(sender As Object, e As EventArgs) Handles AnswerTextBox.TextChanged
        EnableOKButton()
    End Sub

#End Region

#Region " Methods "

    Private Sub EnableOKButton()

        ' Needs both a verified password and an untrimmed answer of at least two characters: "ab"
        ' enables OK, "a" does not.
        OK_Button.Enabled = PasswordPanel1.VerifyResult And (AnswerTextBox.Text.Length > 1)

    End Sub



#End Region

    Private Sub ResetPasswrodDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Label3.Text = String.Format(My.Resources.A025, g_Security.DomainUserName)

        For Ix As Integer = 0 To ComboBox1.Items.Count - 1
            ' The match ignores case and the loop stops at the first hit; with no match, the
            ' selection is left as it was.
            If String.Compare(ComboBox1.Items(Ix), SecureQuestion, True) = 0 Then
                ComboBox1.SelectedIndex = Ix
                Exit Sub
            End If
        Next

    End Sub

End Class
