''' <summary>
''' Turns the user's choice among four radio buttons into a Short code (0 to 3), which callers read
''' through Selection once the dialog closes with OK.
''' </summary>
Public Class TrustedComputerDialog

    ''' <summary>
    ''' Stays -1 unless OK is clicked or a caller sets Selection, so -1 means no choice was
    ''' recorded.
    ''' </summary>
    Private _Selection As Short = -1

    Property Selection() As Short
        Get
            Return _Selection
        End Get
        Set(ByVal value As Short)
            _Selection = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If privatePCRadioButton.Checked Then
            Selection = 0
        ElseIf domainUserRadioButton.Checked Then
            Selection = 1
        ElseIf sharedUsersRadioButton.Checked Then
            Selection = 2
        Else
            ' Reached when none of the three options above is checked, for example
            ' publicPCRadioButton.
            Selection = 3
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub TrustedComputerDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons and enables OK.
    ''' </summary>
    Private Sub privatePCRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles publicPCRadioButton.CheckedChanged, sharedUsersRadioButton.CheckedChanged, privatePCRadioButton.CheckedChanged, domainUserRadioButton.CheckedChanged
        OK_Button.Enabled = True
    End Sub
End Class
