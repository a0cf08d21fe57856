' Presents a pair of male and female radio buttons as one bindable string value, "M", "F" or
' empty. It raises ValueChanged only for changes that do not come from the Value setter.
Imports System.ComponentModel
<DefaultBindingProperty("Value")>
Friend Class GenderBox
    Public Event ValueChanged As EventHandler
    Private _init As Boolean

    Public Property Value As String
        Get
            If rbtnMale.Checked Then
                Return "M"
            ElseIf rbtnFemale.Checked Then
                Return "F"
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            ' While this flag is set, the CheckedChanged handler stays silent, so pushing a value
            ' in through binding does not echo back as a user change.
            _init = True
            ' Trailing spaces and case are ignored, so "f " checks the female button; anything
            ' else clears both buttons and the getter then returns an empty string.
            Select Case value.TrimEnd.ToUpper
                Case "M"
                    rbtnMale.Checked = True
                Case "F"
                    rbtnFemale.Checked = True
                Case Else
                    rbtnMale.Checked = False
                    rbtnFemale.Checked = False
            End Select
            _init = False
        End Set
    End Property

    Private Sub rbtnMale_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnMale.CheckedChanged, rbtnFemale.CheckedChanged
        If Not _init Then RaiseEvent ValueChanged(Me, e)
    End Sub

End Class
