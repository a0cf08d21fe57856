Imports System.ComponentModel
''' <summary>
''' Values are 1 for attorney, 2 for judge and 255 for other.
''' </summary>
<DefaultBindingProperty("Value")> _
Friend Class PersonTypeOptionBox

    Public Event SelectionChanged As EventHandler

    Dim _value As Int16 = 255
    ''' <summary>
    ''' Gets or sets value 
    ''' </summary>
    <Browsable(True)>
    <Category("Data")>
    <DefaultValue(GetType(Int16), "255")>
    <Description("Gets or sets value")>
    Public Property Value() As Int16
        Get
            Return _value
        End Get
        Set(ByVal value As Int16)
            ' The setter always repaints, even when the value is unchanged. Any value other than 1
            ' or 2 checks the third button, yet it stays stored as given until BuildValue runs.
            _value = value
            _init = True
            Call PopulateValue()
            _init = False
        End Set
    End Property

    Private _init As Boolean
    ''' <summary>
    ''' Based on value set selected value
    ''' </summary>
    Private Sub PopulateValue()
        If _value = 1 Then
            ' person is attorney
            RadioButton1.Checked = True
        ElseIf _value = 2 Then
            ' person is judge
            RadioButton2.Checked = True
        Else
            ' show as default value
            RadioButton3.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Build value based on radio controls
    ''' </summary>
    Private Sub BuildValue()
        If RadioButton1.Checked Then
            _value = 1
        ElseIf RadioButton2.Checked Then
            _value = 2
        Else
            ' show as default value
            _value = 255
        End If
    End Sub

    ''' <summary>
    ''' Validate selection
    ''' </summary>
    Private Sub PersonTypeOptionBox_Validating(sender As Object, e As CancelEventArgs) Handles Me.Validating
        ' Validating rebuilds the value from the buttons, so an unknown stored value becomes 255.
        BuildValue()
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        If Not _init Then
            BuildValue()
            ' Each button whose state flips raises CheckedChanged, so one click can raise
            ' SelectionChanged twice.
            RaiseEvent SelectionChanged(Me, New EventArgs)
        End If
    End Sub
End Class
