''' <summary>
''' A user control that shows and edits one case type's access level through four radio buttons for
''' the levels 0, 1, 3 and 255. Setting Value checks the matching button while _init is raised, so
''' the shared CheckedChanged handler ignores that change. A user click instead runs the handler,
''' which reads the level from the Tag of the checked button through BuildValue. The handler then
''' stores that level, sets IsValueChanged and raises ValueChanged.
''' </summary>
<System.ComponentModel.DefaultBindingProperty("Value")> _
Friend Class CasePermissionItem


    Public Event ValueChanged As EventHandler


    ''' <summary>
    ''' Gets or sets Case Type
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(GetType(Int16), "0")>
    <System.ComponentModel.Category("Data")>
    Public Property CaseType() As Int16

    ''' <summary>
    ''' Gets or sets IsValueChanged
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")>
    <System.ComponentModel.Category("Data")>
    Public Property IsValueChanged() As Boolean

    ''' <summary>
    ''' Gets or sets Caption
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(GetType(String), "")>
    <System.ComponentModel.Category("Data")>
    Public Property Caption() As String
        Get
            Return lblCaption.Text
        End Get
        Set(ByVal value As String)
            lblCaption.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Current level; the setter turns any value other than 1, 3 or 255 into 0.
    ''' </summary>
    Dim _value As Int16
    ''' <summary>
    ''' True only while the Value setter is moving radio buttons, so the handler does not treat that
    ''' as a user edit.
    ''' </summary>
    Dim _init As Boolean

    ''' <summary>
    ''' Gets or sets value 
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(GetType(Int16), "0")>
    <System.ComponentModel.Category("Data")>
    Public Property Value() As Int16
        Get
            Return _value
        End Get
        Set(ByVal value As Int16)
            ' Assigning the value already held does nothing, so IsValueChanged keeps its state.
            ' Setting 7 while holding 0 still enters here, checks No Access and stores 0.
            If _value <> value Then
                _init = True
                _value = value
                Select Case value
                    Case 1
                        rbtnRead.Checked = True
                    Case 3
                        rbtnModify.Checked = True
                    Case 255
                        rbtnFullControl.Checked = True
                    Case Else
                        rbtnNoAccess.Checked = True
                        _value = 0
                End Select
                ' A level set from code counts as unchanged, so only user clicks mark the item for
                ' saving.
                IsValueChanged = False
                _init = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Build value from radio buttons
    ''' </summary>
    Private Function BuildValue() As Int16
        ' Returns the Tag of the first checked RadioButton among the direct child controls,
        ' implicitly converted to Int16; if none is checked, the function falls through and
        ' returns 0.
        For Each aControl As Control In Me.Controls
            If TypeOf (aControl) Is RadioButton Then
                If DirectCast(aControl, RadioButton).Checked Then
                    Return aControl.Tag
                End If
            End If
        Next
    End Function


    ''' <summary>
    ''' One handler serves all four buttons. A click can raise CheckedChanged for both the button
    ''' losing and the button gaining the check, and the comparison with _value keeps a call that
    ''' finds no change from raising ValueChanged.
    ''' </summary>
    Private Sub rbtnFullControl_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnFullControl.CheckedChanged, rbtnModify.CheckedChanged, rbtnRead.CheckedChanged, rbtnNoAccess.CheckedChanged
        ' if we are initializing value exit
        If _init Then
            Exit Sub
        End If
        Dim newValue As Int16
        newValue = BuildValue()
        If _value <> newValue Then
            _value = newValue
            IsValueChanged = True
            RaiseEvent ValueChanged(Me, e)
        End If
    End Sub
End Class
