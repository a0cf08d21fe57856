' Makes a group of child check boxes act as a single-choice list and exposes the chosen box's text
' or tag as a bindable string Value. On Load, every check box is wired to one shared
' CheckedChanged handler, and the first text box becomes a free-text "other" entry. Checking a box
' unchecks the others and empties the other box, while typing into the other box unchecks all
' boxes. Both user paths store the new value and raise ValueChanged. The Value setter sets _init
' so that the check-box handler ignores the changes the setter makes itself.
Imports System.ComponentModel
Imports System.Linq

<DefaultBindingProperty("Value")>
Public Class SingleChoiceBase
    Inherits System.Windows.Forms.UserControl

    Public Event ValueChanged As EventHandler

    ''' <summary>
    ''' Current value; an empty string means no choice has been made.
    ''' </summary>
    Private _value As String = ""
    ''' <summary>
    ''' True only while the Value setter runs, so CheckBox_CheckedChanged exits early for the check
    ''' changes the setter causes.
    ''' </summary>
    Private _init As Boolean
    ''' <summary>
    ''' Set while the handler unchecks sibling boxes, so the nested CheckedChanged calls this
    ''' triggers return at once.
    ''' </summary>
    Private _ignoreClickAction As Boolean
    Private _valueType As ValueTypes = ValueTypes.ByText

    ''' <summary>
    ''' Becomes true in Load once a text box is found; _otherTextBox then refers to that box.
    ''' </summary>
    Private _allowOther As Boolean

    Private WithEvents _otherTextBox As TextBox

    Public Enum ValueTypes
        ByText = 0
        ByTag = 1
    End Enum

    Public Overrides Property AutoSize As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(newValue As Boolean)
            ' The setter never stores into MyBase.AutoSize. True resizes once to fit the children,
            ' and False does nothing.
            If newValue Then PerformAutoSize()
        End Set
    End Property

    Public Property ValueType As ValueTypes
        Get
            Return _valueType
        End Get
        Set(newValue As ValueTypes)
            _valueType = newValue
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Always), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <Bindable(True), DefaultValue(GetType(String), ""), Category("Data")>
    Public Overridable Property Value As String
        Get
            Return _value
        End Get
        Set(newValue As String)
            _init = True
            Dim tmp As String = String.Empty
            If Not newValue Is Nothing Then
                tmp = newValue
            End If
            ' The comparison ignores case, so changing "Red" to "red" leaves the boxes and _value
            ' untouched.
            If String.Compare(tmp, _value, True) <> 0 Then
                ' Null or whitespace-only input unchecks every box and stores "".
                If tmp.Trim.Length = 0 Then
                    Call Clear()
                    _value = ""
                Else
                    ' 値
                    Dim matchedBox As CheckBox = FindMatchedBox(tmp)
                    If matchedBox Is Nothing Then
                        If _allowOther Then
                            ' This fires _otherTextBox_TextChanged, which ignores _init, so it
                            ' clears the boxes and raises ValueChanged.
                            _otherTextBox.Text = tmp
                        Else
                            ' With no other box, an unmatched value marks every box Indeterminate,
                            ' but it is still stored in _value.
                            For Each ctl In Me.Controls
                                If TypeOf ctl Is CheckBox Then
                                    CType(ctl, CheckBox).CheckState = System.Windows.Forms.CheckState.Indeterminate
                                End If
                            Next
                        End If
                    Else
                        For Each ctl In Me.Controls
                            If TypeOf ctl Is CheckBox Then
                                ' Boxes are compared by Name, so two boxes sharing a name would
                                ' both be checked.
                                If CType(ctl, CheckBox).Name = matchedBox.Name Then
                                    CType(ctl, CheckBox).Checked = True
                                Else
                                    CType(ctl, CheckBox).Checked = False
                                End If
                            End If
                        Next
                    End If
                    _value = tmp
                End If
            End If
            _init = False
        End Set
    End Property

    Private Function FindMatchedBox(target As String) As CheckBox
        For Each ctl In Me.Controls
            If TypeOf ctl Is CheckBox Then
                ' The first box in Controls order that matches case-insensitively wins; ByTag mode
                ' reads each box's Tag.
                If Me.ValueType = ValueTypes.ByText Then
                    If String.Compare(CType(ctl, CheckBox).Text, target, True) = 0 Then
                        Return CType(ctl, CheckBox)
                    End If
                Else
                    If String.Compare(CType(ctl, CheckBox).Tag.ToString, target, True) = 0 Then
                        Return CType(ctl, CheckBox)
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Sub Clear()
        For Each ctl In Me.Controls
            If TypeOf ctl Is CheckBox Then
                CType(ctl, CheckBox).Checked = False
            End If
        Next
    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        If _ignoreClickAction Or _init Then Exit Sub

        Dim clickedBox As CheckBox = CType(sender, CheckBox)
        ' A newly checked box forces every other non-unchecked box off, which keeps at most one
        ' selection.
        If clickedBox.CheckState = CheckState.Checked Then
            ' チェックが入った
            _ignoreClickAction = True
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is CheckBox Then
                    If ctl.Name <> clickedBox.Name AndAlso CType(ctl, CheckBox).CheckState <> CheckState.Unchecked Then
                        CType(ctl, CheckBox).Checked = False
                    End If
                End If
            Next
            _ignoreClickAction = False
            ' Emptying the text does not raise a second event, because its handler ignores blank
            ' text.
            If _allowOther And _otherTextBox IsNot Nothing Then
                If _otherTextBox.Text.Length > 0 Then
                    _otherTextBox.Text = ""
                End If
            End If
        ElseIf clickedBox.CheckState = CheckState.Unchecked Then
            ' なにか操作があれば、すべてFalseに
            _ignoreClickAction = True
            ' The loop also clears boxes left Indeterminate by an unmatched Value.
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is CheckBox Then
                    If ctl.Name <> clickedBox.Name AndAlso CType(ctl, CheckBox).CheckState <> CheckState.Unchecked Then
                        CType(ctl, CheckBox).Checked = False
                    End If
                End If
            Next
            _ignoreClickAction = False
        End If

        ' Value
        Dim tmp As String = String.Empty
        ' An unchecked box leaves tmp empty, so unchecking the chosen box sets Value to "" and
        ' raises ValueChanged.
        If clickedBox.Checked Then
            If Me.ValueType = ValueTypes.ByText Then
                tmp = clickedBox.Text
            Else
                tmp = clickedBox.Tag.ToString
            End If
        End If
        ' Unlike the setter, this check is case-sensitive.
        If _value <> tmp Then
            _value = tmp
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If

    End Sub

    Private Sub SingleChoiceBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _allowOther = False
        ' Iterating a snapshot lets text boxes be removed from Controls during the loop.
        For Each ctl As Control In Me.Controls.Cast(Of Control)().ToArray()
            If TypeOf ctl Is CheckBox Then
                AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf CheckBox_CheckedChanged
            End If
            If TypeOf ctl Is TextBox Then
                ' Only the first text box is kept as the other entry; later ones are removed.
                If _allowOther Then
                    Me.Controls.Remove(ctl)
                Else
                    _allowOther = True
                    _otherTextBox = CType(ctl, TextBox)
                End If
            End If
        Next
    End Sub

    Private Sub _otherTextBox_TextChanged(sender As Object, e As EventArgs) Handles _otherTextBox.TextChanged
        ' Whitespace-only text is ignored and the previous value stays.
        If _otherTextBox.Text.Trim.Length > 0 Then
            Call Clear()
            ' The text is stored as typed, without trimming.
            _value = _otherTextBox.Text
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

    Private Sub PerformAutoSize()
        ' The size is the furthest right and bottom edge of the children; a child at Left 10 with
        ' Width 80 gives a width of 90.
        Dim newSize As New Size(0, 0)
        For Each ctl As Control In Me.Controls
            Dim new_w As Integer = ctl.Left + ctl.Width
            Dim new_h As Integer = ctl.Top + ctl.Height
            If new_w > newSize.Width Then newSize.Width = new_w
            If new_h > newSize.Height Then newSize.Height = new_h
        Next
        ' With no children, or a zero extent, the size is left unchanged.
        If newSize.Width > 0 And newSize.Height > 0 Then
            If Not (Me.Width = newSize.Width) Or Not (Me.Height = newSize.Height) Then
                Me.Size = newSize
            End If
        End If
    End Sub

End Class
