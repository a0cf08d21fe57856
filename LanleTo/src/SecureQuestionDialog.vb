''' <summary>
''' Lets the user choose a security question and enter its answer, returning both through Question
''' and Answer when the dialog closes with DialogResult.OK. EnableOKButton tracks the combo
''' selection and the answer text to enable the OK button.
''' </summary>
Public Class SecureQuestionDialog

#Region " Proerties "

    Private _Question As String
    Public Property Question() As String
        Get
            Return _Question
        End Get
        Set(ByVal value As String)
            _Question = value
        End Set
    End Property

    Private _Answer As String
    Public Property Answer() As String
        Get
            Return _Answer
        End Get
        Set(ByVal value As String)
            _Answer = value
        End Set
    End Property

#End Region

#Region " Events "

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click


        ' Repeats the enable rule, so invalid input is never accepted here: "  abcd " trims to
        ' four characters and is rejected, while "abcde" passes.
        If (ComboBox1.SelectedIndex >= 0) And (TextBox1.Text.Trim.Length > 4) Then
            Question = ComboBox1.Text
            ' The stored answer is trimmed, the same form the length check measured.
            Answer = TextBox1.Text.Trim
            DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        EnableOKButton()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        EnableOKButton()
    End Sub

#End Region

#Region " Methods "

    Private Sub EnableOKButton()

        ' Requires a selected question and a trimmed answer of at least five characters.
        OK_Button.Enabled = (ComboBox1.SelectedIndex >= 0) And (TextBox1.Text.Trim.Length > 4)

    End Sub

#End Region

End Class
