''' <summary>
''' Capitalizes the first letter of the text when the textbox is validated</summary>
Public Class CapTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Base runs first so handlers can cancel. Only a first letter a to z changes, e.g. "apple"
    ''' becomes "Apple". Empty or cancelled input is left alone.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnValidating(e)
        If e.Cancel = False AndAlso Me.Text.Length > 0 Then
            Dim ch As String = Me.Text.Substring(0, 1)
            If ch >= "a" And ch <= "z" Then
                Me.Text = ch.ToUpper & Me.Text.Substring(1, (Me.Text.Length - 1))
            End If
        End If
    End Sub

End Class
