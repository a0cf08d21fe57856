' A user control that shows a list of choice items as check boxes that behave like radio buttons,
' so at most one is checked and that box's Tag, the item key, becomes the string Value. Assigning
' ChoiceItems rebuilds the check boxes through PopulateItems, which then reattaches the optional
' other entry, forces one layout pass and auto-sizes the control. With AllowsOther on, the last
' item's check box becomes the other box and a text box beside it supplies free text as the value.
' The flags _init and _ignoreClickAction stop CheckedChanged and BuildValue from reacting while
' the code changes check states itself. _value caches the last committed string, so ValueChanged
' is raised only when that string changes.
Option Strict On
<System.ComponentModel.DefaultBindingProperty("Value")> _
Public Class SingleChoice
    Public Enum LayoutDicections
        Horizontal
        Vertical
    End Enum

    ''' <summary>
    ''' Width of the other text box at 96 DPI; OnLayout multiplies the stored width by the screen
    ''' DPI over 96 when it places the box.
    ''' </summary>
    Private Const DEF_OTHER_TEXTBOX_WIDTH As Integer = 100
    Public Event ValueChanged As EventHandler
    Private _spacing As Integer
    Private _items As ChoiceItemCollection
    Private _itemKeys As String
    ''' <summary>
    ''' Last committed string value, empty when nothing is chosen; each change path compares against
    ''' it before raising ValueChanged.
    ''' </summary>
    Private _value As String
    ''' <summary>
    ''' True while PopulateItems or the Value setter is changing child controls; BuildValue returns
    ''' at once while it is set.
    ''' </summary>
    Private _init As Boolean
    Private _layoutDirection As LayoutDicections
    Private _allowsOther As Boolean = False
    ''' <summary>
    ''' The check box of the last item while AllowsOther is on and items exist, otherwise Nothing;
    ''' checking it means the value comes from the text box.
    ''' </summary>
    Private _otherCheckBox As CheckBox
    Private _customizeOtherTextBoxLocation As Boolean
    Private _otherTextboxWidth As Integer = DEF_OTHER_TEXTBOX_WIDTH
    ''' <summary>
    ''' While true, CheckBox_CheckedChanged returns immediately, so check states set by code do not
    ''' re-enter the handler.
    ''' </summary>
    Private _ignoreClickAction As Boolean
    Private _itemsPopulated As Boolean
    ''' <summary>
    ''' Declared WithEvents so the KeyUp handler binds; the Validating handler is attached by hand
    ''' in AddOtherBox.
    ''' </summary>
    Private WithEvents _otherTextTextBox As TextBox

    Public Sub New()
        ' Set before InitializeComponent so the Value getter returns an empty string rather than
        ' Nothing when no choice is made.
        NullValue = ""
        OtherValueFormat = String.Empty
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        _itemKeys = String.Empty
        _items = New ChoiceItemCollection()
        _value = String.Empty
        _layoutDirection = LayoutDicections.Horizontal

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Behavior"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Description("Gets or sets a value indicates whether a control allows enter other option")> _
    Public Property AllowsOther() As Boolean
        Get
            Return _allowsOther
        End Get
        Set(ByVal value As Boolean)
            ' AddOtherBox picks the last item as the other box only if items already exist; if
            ' AllowsOther is set before ChoiceItems, PopulateOther makes that choice later.
            If _allowsOther <> value Then
                _allowsOther = value
                If _allowsOther Then
                    AddOtherBox()
                Else
                    RemoveOtherBox()
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Behavior"), _
     System.ComponentModel.DefaultValue(True), _
     System.ComponentModel.Description("Gets or sets a value indicates whether a user control resize itself automatically")> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
            ' Resizes at once; PerformAutoSize does nothing while AutoSize is off or there are no
            ' items.
            PerformAutoSize()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property ChoiceItems() As ChoiceItemCollection
        Get
            Return _items
        End Get
        Set(ByVal value As ChoiceItemCollection)
            ' Nothing is ignored, so _items is never null; any real assignment discards and
            ' rebuilds every child control.
            If value IsNot Nothing Then
                _items = value
                PopulateItems()
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Behavior"), _
     System.ComponentModel.DefaultValue(False)> _
    Public Property CustomizeOtherTextBoxLocation() As Boolean
        Get
            Return _customizeOtherTextBoxLocation
        End Get
        Set(ByVal value As Boolean)
            _customizeOtherTextBoxLocation = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Layout"), _
     System.ComponentModel.DefaultValue(GetType(LayoutDicections), "CSCommon.SingleChoice.LayoutDicections.Horizontal"), _
     System.ComponentModel.Description("Gets or sets layout direction")> _
    Public Property LayoutDirection() As LayoutDicections
        Get
            Return _layoutDirection
        End Get
        Set(ByVal value As LayoutDicections)
            ' Only stored: OnLayout works only after PopulateItems sets _layoutRequired, so
            ' existing check boxes move only at the next rebuild.
            If _layoutDirection <> value Then
                _layoutDirection = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returned by the Value getter whenever the computed string is empty; it may be any object,
    ''' not just a string.
    ''' </summary>
    Private _NullValue As Object
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.Category("Behavior"), _
    System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property NullValue() As Object
        Get
            Return Me._NullValue
        End Get
        Set(ByVal value As Object)
            Me._NullValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True),
        System.ComponentModel.Category("Design"),
        System.ComponentModel.DefaultValue(GetType(Point), "0, 0")>
    Public Property OtherTextboxLocation() As Point
        Get
            ' Point.Empty is returned whenever there is no other text box.
            Dim p As Point = Point.Empty
            If AllowsOther AndAlso _otherTextTextBox IsNot Nothing Then
                p = _otherTextTextBox.Location
            End If
            Return p
        End Get
        Set(ByVal value As Point)
            If AllowsOther And _otherTextTextBox IsNot Nothing Then
                _otherTextTextBox.Location = value
                ' Only a point with both coordinates nonzero marks the location as customized and
                ' stops OnLayout from placing the box; for example (120, 0) moves it, but the next
                ' layout moves it back.
                If value.X <> 0 And value.Y <> 0 Then
                    CustomizeOtherTextBoxLocation = True
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Design"), _
     System.ComponentModel.DefaultValue(DEF_OTHER_TEXTBOX_WIDTH)> _
    Public Property OtherTextboxWidth() As Integer
        Get
            ' Reports 0 whenever no other text box exists, although the stored width is kept for
            ' later.
            If AllowsOther Then
                If _otherTextTextBox Is Nothing Then
                    Return 0
                Else
                    Return _otherTextboxWidth
                End If
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            ' Negative or unchanged widths are ignored; the stored width is applied unscaled here
            ' and DPI-scaled at the next layout unless the location is customized.
            If value >= 0 And value <> _otherTextboxWidth Then
                If _otherTextTextBox IsNot Nothing Then
                    _otherTextTextBox.Width = value
                End If
                _otherTextboxWidth = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' When it contains {0}, the Value getter formats the other text into it; for example "Other:
    ''' {0}" with text red gives "Other: red". BuildValue and _value use the raw text.
    ''' </summary>
    Private _OtherValueFormat As String
    <System.ComponentModel.Browsable(True),
         System.ComponentModel.DefaultValue(GetType(String), ""),
         System.ComponentModel.Category("Layout")>
    Public Property OtherValueFormat() As String
        Get
            Return Me._OtherValueFormat
        End Get
        Set(ByVal value As String)
            Me._OtherValueFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Pixels added between consecutive check boxes along the layout direction in OnLayout.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.DefaultValue(0), _
     System.ComponentModel.Category("Layout")> _
    Public Property Spacing() As Integer
        Get
            Return _spacing
        End Get
        Set(ByVal value As Integer)
            _spacing = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Data"), _
     System.ComponentModel.DefaultValue(GetType(String), ""), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)> _
    Public Property Value() As Object
        Get
            ' The getter reads the live check state rather than _value, so it reflects clicks that
            ' have not yet been committed.
            Dim checked As System.Windows.Forms.CheckBox = FindCheckedCheckBox()
            Dim v As String = String.Empty
            If checked IsNot Nothing Then
                If AllowsOther Then
                    ' The other box is one of the item check boxes, so it is identified by Name
                    ' before its Tag is used.
                    If checked.Name = _otherCheckBox.Name Then
                        If OtherValueFormat.Length = 0 Then
                            v = _otherTextTextBox.Text
                        ElseIf OtherValueFormat.IndexOf("{0}") >= 0 Then
                            v = String.Format(OtherValueFormat, _otherTextTextBox.Text)
                        Else
                            v = _otherTextTextBox.Text
                        End If
                    Else
                        v = checked.Tag.ToString()
                    End If
                Else
                    v = checked.Tag.ToString()
                End If
            End If
            ' An empty result, including the other box checked with blank text, is replaced by
            ' NullValue.
            If v.Length = 0 Then
                Return Me.NullValue
            Else
                Return v
            End If
        End Get
        Set(ByVal value As Object)
            Dim v As String = String.Empty
            ' Nothing and DBNull both become an empty string, which clears the selection.
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                v = value.ToString()
            End If
            If v <> _value Then
                ' Both flags are raised so that toggling boxes below triggers neither
                ' CheckedChanged handling nor BuildValue.
                _init = True
                _ignoreClickAction = True
                If v.Length = 0 Then
                    ' Reset to the initial state
                    Dim ctl As Object
                    For Each ctl In Me.Controls
                        If TypeOf ctl Is CheckBox Then
                            DirectCast(ctl, CheckBox).Checked = False
                        End If
                    Next
                    If AllowsOther Then
                        Me._otherCheckBox.Checked = False
                        Me._otherTextTextBox.Text = v
                    End If
                    _value = v
                Else
                    ' Matching against Tags is trimmed and case-insensitive, so " Yes " checks the
                    ' box keyed "yes", while _value keeps the untrimmed text.
                    Dim sv As String = value.ToString().Trim().ToLower()
                    Dim found As Boolean
                    Dim ctl As Object
                    ' Every check box is compared, including the other box, so the last item's own
                    ' key selects it directly and leaves the text box untouched.
                    For Each ctl In Me.Controls
                        If TypeOf ctl Is CheckBox Then
                            Dim chkbox As CheckBox = DirectCast(ctl, CheckBox)
                            If chkbox.Tag.ToString().Trim().ToLower() = sv Then
                                chkbox.Checked = True
                                found = True
                            Else
                                chkbox.Checked = False
                            End If
                        End If
                    Next
                    ' Text that matches no key goes into an enabled other text box when allowed;
                    ' otherwise all boxes stay unchecked and _value is cleared.
                    If found Then
                        _value = v
                    ElseIf AllowsOther And _items.Count > 0 Then
                        Me._otherCheckBox.Checked = True
                        Me._otherTextTextBox.Text = v
                        Me._otherTextTextBox.Enabled = True
                        _value = v
                    Else
                        _value = String.Empty
                    End If
                End If
                _init = False
                _ignoreClickAction = False
                ' Raised whenever the incoming string differed from _value, even if the outcome is
                ' an empty selection.
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recomputes _value from the check state after the other text is validated. Unlike the Value
    ''' getter, it applies neither OtherValueFormat nor NullValue, and it recognizes the other box
    ''' by TabIndex, which PopulateItems sets to each box's position.
    ''' </summary>
    Private Sub BuildValue()
        If _init Then
            Return
        End If
        Dim v As String = String.Empty
        Dim checked As CheckBox = FindCheckedCheckBox()
        If checked IsNot Nothing Then
            If AllowsOther Then
                If checked.TabIndex = Me._otherCheckBox.TabIndex Then
                    v = _otherTextTextBox.Text
                Else
                    v = checked.Tag.ToString()
                End If
            Else
                v = checked.Tag.ToString()
            End If
        End If
        If _value <> v Then
            _value = v
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first checked box in Controls order; this relies on the handler keeping at most
    ''' one box checked.
    ''' </summary>
    Private Function FindCheckedCheckBox() As CheckBox
        Dim ctl As Object
        For Each ctl In Me.Controls
            If TypeOf ctl Is CheckBox Then
                Dim chkbox As CheckBox = DirectCast(ctl, CheckBox)
                If chkbox.Checked Then
                    Return chkbox
                End If
            End If
        Next
        Return Nothing
    End Function


    Private Sub PopulateItems()
        ' Kept true during the rebuild so that removing and adding boxes cannot commit a value.
        _init = True
        Me.SuspendLayout()
        If _allowsOther Then
            ' The other text box is dropped first so its Validating handler is detached before the
            ' children are disposed.
            RemoveOtherBox()
        End If
        ' Iterates backwards because each Remove shifts later indexes; every child is disposed,
        ' not only the check boxes.
        For n As Integer = Me.Controls.Count - 1 To 0 Step -1
            Dim ctl As Control = Me.Controls(n)
            If TypeOf ctl Is CheckBox Then
                RemoveHandler CType(ctl, CheckBox).CheckedChanged, AddressOf CheckBox_CheckedChanged
            End If
            Me.Controls.Remove(ctl)
            ctl.Dispose()
        Next

        If _items.Count > 0 Then
            For Each item As ChoiceItem In _items
                Dim chk As New System.Windows.Forms.CheckBox
                chk.Location = New System.Drawing.Point(0, 0)
                ' Controls was just emptied, so names and tab indexes follow item order: Option0,
                ' Option1 and so on.
                chk.Name = String.Format("Option{0}", Me.Controls.Count)
                chk.TabIndex = Me.Controls.Count
                chk.Text = item.Caption
                chk.Tag = item.Key
                chk.UseVisualStyleBackColor = True
                chk.AutoSize = True
                AddHandler chk.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
                Me.Controls.Add(chk)
                ' The back-reference is what OnLayout positions and what PopulateOther takes as
                ' the other box.
                item.CheckBox = chk
            Next
        End If
        ' The text box is recreated after the check boxes so its TabIndex follows them and the
        ' last item becomes the other box.
        PopulateOther()
        ' Set before ResumeLayout(True) so the forced layout pass actually positions the new
        ' controls.
        _layoutRequired = True
        Me.ResumeLayout(True)
        _init = False

        ' Runs after layout so the size is measured from the final child positions.
        PerformAutoSize()
    End Sub

    Private _layoutRequired As Boolean
    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        ' Every layout pass not requested by PopulateItems, such as a resize, is skipped entirely,
        ' including the base layout.
        If Not _layoutRequired Then
            Return
        End If
        MyBase.OnLayout(e)
        Dim pt As New System.Drawing.Point(0, 0)
        If Me._otherTextTextBox IsNot Nothing And _items.Count > 0 AndAlso LayoutDirection = FenraLix.SingleChoice.LayoutDicections.Horizontal Then
            ' In horizontal mode, check boxes are moved down to centre them on the text box; a 20
            ' px text box and 17 px check boxes give CInt(1.5) = 2.
            pt.Y = CInt((_otherTextTextBox.Height - _items(0).CheckBox.Height) / 2)
        End If
        ' Vertical mode stacks by height plus spacing, and horizontal mode places boxes side by
        ' side by width plus spacing; items without a check box take no space.
        For Each item As ChoiceItem In _items
            If item.CheckBox IsNot Nothing Then
                item.CheckBox.Location = pt
                If LayoutDirection = LayoutDicections.Vertical Then
                    pt.Y += item.CheckBox.Height + _spacing
                Else
                    pt.X += item.CheckBox.Width + _spacing
                End If
            End If
        Next
        If AllowsOther And _items.Count > 0 Then
            If Not CustomizeOtherTextBoxLocation Then
                ' The text box sits 4 px right of the other check box and 3 px above its top, and
                ' Y is clamped so it never goes above the control.
                Dim otxtPt As System.Drawing.Point = New System.Drawing.Point(Me._otherCheckBox.Left + Me._otherCheckBox.Width + 4, Me._otherCheckBox.Top - 3)
                If otxtPt.Y < 0 Then
                    otxtPt.Y = 0
                End If
                Me._otherTextTextBox.Location = otxtPt
                Using g As System.Drawing.Graphics = Me.CreateGraphics()
                    ' For example, a width of 100 at 144 DPI becomes 150.
                    Dim ratio As Single = g.DpiX / 96.0F
                    Me._otherTextTextBox.Width = CInt(_otherTextboxWidth * ratio)
                End Using
            End If
        End If
        _layoutRequired = False
    End Sub

    Private Function GetStringSize(ctl As String) As System.Drawing.Size
        ' Measures with the control's own font and rounds each dimension up, so 40.2 by 13.1
        ' becomes 41 by 14.
        Dim size As System.Drawing.SizeF = Me.CreateGraphics().MeasureString(ctl, Me.Font)
        Return New System.Drawing.Size(CInt(Math.Ceiling(size.Width)), CInt(Math.Ceiling(size.Height)))
    End Function

    ' Private sub to raise/trigger ValueChanged Event
    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        ' Returns early while code elsewhere is toggling boxes.
        If _ignoreClickAction Then
            Return
        End If
        Dim chk As CheckBox = CType(sender, CheckBox)
        If chk.Checked Then
            ' uncheck all others
            _ignoreClickAction = True
            Dim ctl As Control
            For Each ctl In Me.Controls
                If TypeOf ctl Is CheckBox AndAlso ctl.TabIndex <> chk.TabIndex Then
                    If CType(ctl, CheckBox).Checked Then CType(ctl, CheckBox).Checked = False
                End If
            Next
            _ignoreClickAction = False
        End If

        Dim v As String = String.Empty
        If AllowsOther Then
            If chk.Name = _otherCheckBox.Name Then
                ' Checking the other box only enables and focuses the text box; the text is
                ' committed later by its Validating handler, the Enter key or the control's own
                ' Validating.
                If chk.Checked Then
                    _otherTextTextBox.Enabled = True
                    _otherTextTextBox.Focus()
                    Return
                Else
                    ' Unchecking the other box clears and disables the text, which empties the
                    ' value.
                    Me._otherTextTextBox.Text = String.Empty
                    _otherTextTextBox.Enabled = False
                    v = String.Empty
                    If v <> _value Then
                        ' _value is assigned first, so the Value setter sees no change and does
                        ' nothing, and the event is raised here once.
                        _value = v
                        Value = v

                        RaiseEvent ValueChanged(Me, New EventArgs)
                    End If
                End If
            Else
                If chk.Checked Then
                    Me._otherTextTextBox.Text = String.Empty
                    Me._otherTextTextBox.Enabled = False
                    v = chk.Tag.ToString()
                End If

                ' Unchecking an ordinary box leaves v empty, which clears the value.
                If v <> _value Then
                    _value = v
                    Value = v

                    RaiseEvent ValueChanged(Me, New EventArgs)
                End If
            End If
        Else
            If chk.Checked Then v = chk.Tag.ToString()
            If v <> _value Then
                _value = v
                Value = v

                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End If
    End Sub

    Private Sub AddOtherBox()
        ' The new box starts disabled and takes a tab index after every existing child.
        If Me._otherTextTextBox Is Nothing Then
            _otherTextTextBox = New TextBox
            _otherTextTextBox.Location = New System.Drawing.Point(0, 0)
            _otherTextTextBox.Name = "_otherTextTextBox"
            _otherTextTextBox.Size = New System.Drawing.Size(DEF_OTHER_TEXTBOX_WIDTH, 20)
            _otherTextTextBox.TabIndex = Me.Controls.Count
            _otherTextTextBox.Enabled = False
            Me.Controls.Add(_otherTextTextBox)
            AddHandler _otherTextTextBox.Validating, AddressOf otherTextBox_Validating

            If _items.Count > 0 Then
                ' The last item's check box doubles as the other box; with no items there is none
                ' yet.
                _otherCheckBox = _items(_items.Count - 1).CheckBox
            Else
                If _otherCheckBox IsNot Nothing Then
                    _otherCheckBox = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub RemoveOtherBox()
        If Me._otherTextTextBox IsNot Nothing Then
            ' The handler is detached before disposal, and the other-box reference is dropped
            ' along with the text box.
            RemoveHandler _otherTextTextBox.Validating, AddressOf otherTextBox_Validating
            _otherTextTextBox.Dispose()
            _otherTextTextBox = Nothing
            If _otherCheckBox IsNot Nothing Then
                _otherCheckBox = Nothing
            End If
        End If
    End Sub

    Private Sub otherTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Nothing is validated when there are no items.
        If _items.Count > 0 Then
            If _otherTextTextBox.Text.Length > 0 Then
                Dim chkTxt As String = _otherTextTextBox.Text.Trim().ToLower()
                Dim find As Boolean = False
                ' The loop stops before the last item because that item is the other box itself;
                ' the text is trimmed and lowercased, while the keys are only lowercased.
                For i As Integer = 0 To _items.Count - 2
                    If _items(i).Key.ToString().ToLower() = chkTxt Then
                        find = True
                        Exit For
                    End If
                Next
                If find Then
                    MsgBox("""" & _otherTextTextBox.Text.Trim() & """ is one of the choice. You can not enter it here. Please check the check box above", MsgBoxStyle.Critical)
                    ' Cancelling keeps focus in the text box until the user removes text that
                    ' duplicates a listed key.
                    e.Cancel = True
                Else
                    ' Non-duplicate or empty text is committed by BuildValue.
                    Me.BuildValue()
                End If
            Else
                BuildValue()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called after a rebuild to recreate the text box when needed and to point _otherCheckBox at
    ''' the new last item.
    ''' </summary>
    Private Sub PopulateOther()
        If Me.AllowsOther Then
            If Me._otherTextTextBox Is Nothing Then
                AddOtherBox()
            End If
            If _items.Count > 0 Then
                _otherCheckBox = _items(_items.Count - 1).CheckBox
            Else
                If _otherCheckBox IsNot Nothing Then
                    _otherCheckBox = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub PerformAutoSize()
        ' The size is the furthest right and bottom edge among the children, plus the right and
        ' bottom padding and the border; for example, children reaching 180 by 23 with no padding
        ' and a FixedSingle border give 182 by 25.
        If Me.AutoSize And _items.Count > 0 Then
            Dim tmp As New Size(0, 0)
            For Each ctl As Control In Me.Controls
                If ctl.Left + ctl.Width > tmp.Width Then tmp.Width = ctl.Left + ctl.Width
                If ctl.Top + ctl.Height > tmp.Height Then tmp.Height = ctl.Top + ctl.Height
            Next
            tmp.Width += Me.Padding.Right
            tmp.Height += Me.Padding.Bottom
            If Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle Then
                tmp.Width += 2
                tmp.Height += 2
            ElseIf Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D Then
                tmp.Width += 4
                tmp.Height += 4
            End If
            ' A zero-sized result is never applied.
            If tmp.Width > 0 And tmp.Height > 0 Then
                Me.Size = tmp
            End If
        End If
    End Sub

    Private Sub Clear()
        ' No guard flag is set here, so each uncheck runs through CheckBox_CheckedChanged and may
        ' update _value.
        For Each ctl As Object In Me.Controls
            If TypeOf ctl Is CheckBox Then
                Dim chk As CheckBox = CType(ctl, CheckBox)
                If chk.Checked Then
                    chk.Checked = False
                End If
            ElseIf TypeOf ctl Is TextBox Then
                CType(ctl, TextBox).Text = String.Empty
            End If
        Next
    End Sub

    Private Sub SingleChoice_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        ' On leaving the control with the other box checked, the text goes through the Value
        ' setter, which selects a listed item instead if the text matches its key.
        If Me.AllowsOther AndAlso _otherCheckBox IsNot Nothing AndAlso _otherCheckBox.Checked Then
            Me.Value = Me._otherTextTextBox.Text
        End If
    End Sub

    Private Sub _otherTextTextBox_KeyUp(sender As Object, e As KeyEventArgs) Handles _otherTextTextBox.KeyUp
        ' Enter commits non-blank text through the Value setter; blank text is ignored.
        If e.KeyCode = Keys.Enter Then
            If _otherTextTextBox.Text.Trim.Length > 0 Then
                Me.Value = Me._otherTextTextBox.Text
            End If
        End If
    End Sub
End Class
