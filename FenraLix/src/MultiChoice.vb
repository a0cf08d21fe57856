' A Windows Forms user control that shows one check box per ChoiceItem and mirrors the checked
' keys as rows of a bound DataTable, one key per row in the column chosen by DataField. Setting
' ChoiceItems rebuilds the check boxes, and setting DataSource checks boxes from the table's rows.
' After that, each check or uncheck by the user adds or deletes a row. With AllowsOther, the last
' item's check box is paired with a text box whose free text is written to its own row when the
' box validates. LayoutControls positions everything, either flowing by LayoutDirection or from
' saved item locations scaled by DPI, then resizes the control when AutoSize is on.
Imports System.ComponentModel

''' <summary>
''' Exposes DataSource and DataMember for complex binding; the bound data is a DataTable whose rows
''' each hold one selected key.
''' </summary>
<ComplexBindingProperties("DataSource", "DataMember")> Public Class MultiChoice
    Private _spacing As Integer
    Private _items As ChoiceItemCollection
    ''' <summary>
    ''' True while PopulateItems or PopulateData run, so CheckBox_CheckedChanged ignores check
    ''' changes made by code and reacts only to other changes.
    ''' </summary>
    Private _init As Boolean
    Private _layoutDirection As LayoutDicections
    ''' <summary>
    ''' Check box of the last choice item when AllowsOther is on; IsOtherCheckBox matches it by
    ''' Name.
    ''' </summary>
    Private _otherCheckBox As CheckBox
    ''' <summary>
    ''' Column index resolved from DataField by PopulateData; it is not reset when the table is
    ''' missing or has no columns, so it keeps its previous value.
    ''' </summary>
    Private _dataFieldIndex As Integer
    Private _otherTextTextBox As TextBox
    Private _AllowsOther As Boolean
    Private _autoLayout As Boolean = True
    Private _customizeOtherTextBoxLocation As Boolean
    ''' <summary>
    ''' Unscaled width of the other text box; LayoutControls multiplies it by the DPI ratio, so 100
    ''' becomes 150 at 144 DPI.
    ''' </summary>
    Private _otherTextboxWidth As Integer = 100

    Public Sub New()
        InitializeComponent()
        _items = New ChoiceItemCollection
        ' Setting the direction runs LayoutControls; with no items yet this only reaches
        ' PerformAutoSize, which does nothing while the collection is empty.
        LayoutDirection = LayoutDicections.Horizontal
    End Sub

    Public Property AllowsOther() As Boolean
        Get
            Return _AllowsOther
        End Get
        Set(ByVal Value As Boolean)
            ' Only a real change adds or disposes the text box and lays out again; setting the
            ' same value again does nothing.
            If _AllowsOther <> Value Then
                _AllowsOther = Value
                If _AllowsOther Then
                    AddOtherBox()
                Else
                    RemoveOtherBox()
                End If
                LayoutControls()
            End If
        End Set
    End Property

    Private Sub AddOtherBox()
        If _otherTextTextBox Is Nothing Then
            _otherTextTextBox = New TextBox
            _otherTextTextBox.Location = New Point(0, 0)
            _otherTextTextBox.Name = "_otherTextTextBox"
            _otherTextTextBox.Size = New Size(100, 20)
            ' The text box takes the next tab index after the existing check boxes, so it follows
            ' the last choice in tab order.
            _otherTextTextBox.TabIndex = Controls.Count
            _otherTextTextBox.Enabled = False
            Controls.Add(_otherTextTextBox)
            AddHandler _otherTextTextBox.Validating, AddressOf otherTextBox_Validating

            ' The last item's check box becomes the other check box; with no items the pairing is
            ' cleared until PopulateOther runs after items exist.
            If _items.Count > 0 Then
                _otherCheckBox = _items(_items.Count - 1).CheckBox
            Else
                If _otherCheckBox IsNot Nothing Then
                    _otherCheckBox = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub RemoveOtherBox()
        If _otherTextTextBox IsNot Nothing Then
            RemoveHandler _otherTextTextBox.Validating, AddressOf otherTextBox_Validating
            ' Disposing the text box removes it from Controls, and clearing the pairing makes
            ' IsOtherCheckBox treat the last item like the rest.
            _otherTextTextBox.Dispose()
            _otherTextTextBox = Nothing
            If _otherCheckBox IsNot Nothing Then
                _otherCheckBox = Nothing
            End If
        End If
    End Sub

    Public Property AutoLayout() As Boolean
        Get
            Return _autoLayout
        End Get
        Set(ByVal Value As Boolean)
            _autoLayout = Value
            ' Turning AutoLayout off moves nothing now; the next LayoutControls places check boxes
            ' from the item locations saved by the last automatic layout, scaled by DPI.
            If Value Then
                LayoutControls()
            End If
        End Set
    End Property

    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AutoSize = Value
            PerformAutoSize()
        End Set
    End Property

    Public Property CustomizeOtherTextBoxLocation() As Boolean
        Get
            Return _customizeOtherTextBoxLocation
        End Get
        Set(ByVal Value As Boolean)
            _customizeOtherTextBoxLocation = Value
            ' When true, LayoutControls stops moving and resizing the other text box, leaving it
            ' where OtherTextboxLocation put it.
            LayoutControls()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "0", which GetColumnIndex reads as the first column; a column name is also
    ''' accepted and matched ignoring case.
    ''' </summary>
    Private _DataField As String = "0"
    Public Property DataField() As String
        Get
            Return _DataField
        End Get
        Set(ByVal Value As String)
            _DataField = Value
        End Set
    End Property

    Private _DataMember As String = String.Empty
    Public Property DataMember() As String
        Get
            Return _DataMember
        End Get
        Set(ByVal Value As String)
            _DataMember = Value
        End Set
    End Property

    Private _dataTable As DataTable
    Public Property DataSource() As DataTable
        Get
            Return _dataTable
        End Get
        Set(ByVal Value As DataTable)
            _dataTable = Value

            ' Rebuilds the check states from the table's rows, so ChoiceItems must be set first;
            ' setting ChoiceItems afterwards recreates every check box unchecked.
            PopulateData()
        End Set
    End Property

    Public Property ChoiceItems() As ChoiceItemCollection
        Get
            Return _items
        End Get
        Set(ByVal Value As ChoiceItemCollection)
            ' Nothing is ignored and the current items stay; any other collection replaces all
            ' existing check boxes.
            If Value IsNot Nothing Then
                _items = Value
                PopulateItems()
            End If

        End Set
    End Property

    Public Enum LayoutDicections
        Horizontal
        Vertical
    End Enum

    Public Property LayoutDirection() As LayoutDicections
        Get
            Return _layoutDirection
        End Get
        Set(ByVal Value As LayoutDicections)
            _layoutDirection = Value
            LayoutControls()
        End Set
    End Property

    Public Property OtherTextboxLocation() As Point
        Get
            Dim p As Point = Point.Empty
            If AllowsOther AndAlso _otherTextTextBox IsNot Nothing Then
                p = _otherTextTextBox.Location
            End If
            Return p
        End Get
        Set(ByVal Value As Point)
            If AllowsOther And _otherTextTextBox IsNot Nothing Then
                _otherTextTextBox.Location = Value
                ' Only a point with both coordinates non-zero turns customization on; with X or Y
                ' zero and customization off, the following LayoutControls moves the box back
                ' beside the last check box.
                If Value.X <> 0 And Value.Y <> 0 Then
                    CustomizeOtherTextBoxLocation = True
                End If
                LayoutControls()
            End If
        End Set
    End Property


    Public Property OtherTextboxWidth() As Integer
        Get
            If AllowsOther Then
                If _otherTextTextBox Is Nothing Then Return 0
                Return _otherTextTextBox.Width
            End If
            Return 0
        End Get
        Set(ByVal Value As Integer)
            ' Negative widths and the current value are ignored; the text box gets the width
            ' unscaled here, and LayoutControls rescales it unless the location is customized.
            If Value >= 0 And Value <> _otherTextboxWidth Then
                If _otherTextTextBox IsNot Nothing Then _otherTextTextBox.Width = Value
                _otherTextboxWidth = Value
                LayoutControls()
            End If
        End Set
    End Property

    Public Property Spacing() As Integer
        Get
            Return _spacing
        End Get
        Set(ByVal Value As Integer)
            If _spacing <> Value Then
                _spacing = Value
                LayoutControls()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Creates the other text box if needed and pairs it with the current last check box;
    ''' PopulateItems calls it after rebuilding so the pairing points at the new controls.
    ''' </summary>
    Private Sub PopulateOther()
        If AllowsOther Then
            If _otherTextTextBox Is Nothing Then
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


    Private Sub PopulateItems()
        _init = True
        SuspendLayout()
        If _AllowsOther Then
            ' The old text box is disposed so that the loop below and PopulateOther start from no
            ' controls; a fresh one is added afterwards.
            RemoveOtherBox()
        End If

        ' Walks backwards because each Remove shifts later controls down; handlers are detached
        ' before disposal.
        For i As Integer = Controls.Count - 1 To 0 Step -1
            Dim ctl As Control = Controls(i)
            If TypeOf ctl Is CheckBox Then
                RemoveHandler CType(ctl, CheckBox).CheckedChanged, AddressOf CheckBox_CheckedChanged
            End If
            Controls.Remove(ctl)
            ctl.Dispose()
        Next

        If _items.Count > 0 Then
            For Each item As ChoiceItem In _items
                Dim checkbox As New CheckBox
                checkbox.AutoSize = True
                checkbox.Location = New Point(0, 0)
                ' Names run Option0, Option1 and so on because Controls is empty when this loop
                ' starts; IsOtherCheckBox relies on these names being distinct.
                checkbox.Name = "Option" & Controls.Count

                ' GetStringSize rounds up, so a caption measured at 40.3 by 13.2 gives 41 by 14,
                ' and the check box is sized 63 by 17.
                Dim s As SizeF = Me.GetStringSize(item.Caption)
                checkbox.Size = New Size(s.Width + 22, s.Height + 3)

                checkbox.TabIndex = Controls.Count
                checkbox.Text = item.Caption
                ' The Tag carries the item key; FindItem and CheckBox_CheckedChanged read it as
                ' the value stored in the table.
                checkbox.Tag = item.Key
                checkbox.UseVisualStyleBackColor = True

                AddHandler checkbox.CheckedChanged, AddressOf CheckBox_CheckedChanged

                Controls.Add(checkbox)
                checkbox.BringToFront()
                ' The item keeps its check box, which LayoutControls and the other-box pairing
                ' read.
                item.CheckBox = checkbox
            Next
        End If
        ' The new check boxes start unchecked; existing table rows are not applied here.
        PopulateOther()

        LayoutControls()
        ResumeLayout()
        _init = False
    End Sub

    Private Function GetStringSize(ByVal ctl As String) As Size
        Dim s As SizeF
        Using g As Graphics = Me.CreateGraphics()
            s = g.MeasureString(ctl, Me.Font)
        End Using
        Return New Size(Math.Ceiling(s.Width), Math.Ceiling(s.Height))
    End Function

    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Checks set during PopulateItems or PopulateData are skipped; Clear called from outside
        ' still reaches this handler and deletes each unchecked key's row.
        If Not _init Then
            Dim chk As CheckBox = CType(sender, CheckBox)
            Dim key As String = chk.Tag.ToString
            Dim dr As DataRow
            If IsOtherCheckBox(chk) Then
                ' Checking the other box only enables and focuses the text box; its row is written
                ' later by otherTextBox_Validating.
                If chk.Checked Then
                    _otherTextTextBox.Enabled = True
                    _otherTextTextBox.Focus()
                Else
                    If _dataTable IsNot Nothing Then
                        dr = FindOtherDataRow()
                        If dr IsNot Nothing Then
                            ' DataRow.Delete removes a row added since the last AcceptChanges and
                            ' marks any other row Deleted, which is why the find functions skip
                            ' Deleted rows.
                            dr.Delete()
                        End If
                    End If
                    _otherTextTextBox.Text = String.Empty
                    _otherTextTextBox.Enabled = False
                End If
            Else
                If _dataTable IsNot Nothing Then
                    dr = FindDataRow(key)
                    If chk.Checked Then
                        ' An existing non-deleted row with the same key in any letter case
                        ' prevents a duplicate.
                        If dr Is Nothing Then
                            dr = _dataTable.NewRow
                            dr(_dataFieldIndex) = key
                            _dataTable.Rows.Add(dr)
                        End If
                    Else
                        If dr IsNot Nothing Then
                            dr.Delete()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Function IsOtherCheckBox(ByVal box As CheckBox) As Boolean
        If AllowsOther Then
            If _otherCheckBox IsNot Nothing Then
                Return (box.Name = _otherCheckBox.Name)
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function FindDataRow(ByVal value As String) As DataRow
        If _dataTable IsNot Nothing Then
            For i As Integer = 0 To _dataTable.Rows.Count - 1
                ' Matching ignores letter case, so "Red" in the table matches the key "red".
                If _dataTable.Rows(i).RowState <> DataRowState.Deleted AndAlso _dataTable.Rows(i)(_dataFieldIndex).ToString.ToLower = value.ToLower Then
                    Return _dataTable.Rows(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    Private Function FindOtherDataRow() As DataRow
        If _dataTable IsNot Nothing Then
            For i As Integer = 0 To _dataTable.Rows.Count - 1
                Dim dr As DataRow = _dataTable.Rows(i)
                If dr.RowState <> DataRowState.Deleted AndAlso IsOtherDataRow(dr) Then
                    Return dr
                End If
            Next
        End If

        Return Nothing
    End Function

    Private Function IsOtherDataRow(ByVal dr As DataRow) As Boolean
        Dim notContained As Boolean = True
        If AllowsOther And _dataFieldIndex >= 0 Then
            ' Stops at Count minus 2 so the last item's key is excluded; with keys A, B and Other,
            ' a row holding "Other" or "xyz" both count as the other row.
            For i As Integer = 0 To _items.Count - 2
                If dr(_dataFieldIndex).ToString.ToLower = _items(i).Key.ToString.ToLower Then
                    notContained = False
                    Exit For
                End If
            Next
        End If

        Return notContained
    End Function

    Private Sub LayoutControls()
        SuspendLayout()
        Dim ratio As Single
        Using g As Graphics = CreateGraphics()
            ' The ratio scales saved positions and the text box width, e.g. 144 DPI gives 1.5.
            ratio = g.DpiX / 96.0!
        End Using
        If AutoLayout Then
            If _items.Count > 0 Then
                Dim x As Integer = Padding.Left
                Dim y As Integer = Padding.Top
                For i As Integer = 0 To _items.Count - 1
                    ' Horizontal flow wraps when the next box would pass the control's width: with
                    ' width 200, boxes 80 wide and spacing 10, boxes sit at x 0 and 90, and the
                    ' third (180 plus 80 is 260) starts a new row one box height lower.
                    If _layoutDirection = LayoutDicections.Horizontal AndAlso x + ChoiceItems(i).CheckBox.Width > Width Then
                        x = Padding.Left
                        y += ChoiceItems(i).CheckBox.Height
                    End If
                    _items(i).CheckBox.Location = New Point(x, y)
                    ' The computed position is saved in the item so that a later manual layout can
                    ' reuse it.
                    _items(i).Location = New Point(x, y)

                    If _layoutDirection = LayoutDicections.Horizontal Then
                        x += ChoiceItems(i).CheckBox.Width + _spacing
                    Else
                        y += ChoiceItems(i).CheckBox.Height + _spacing
                    End If
                Next
            End If
        Else
            If ChoiceItems.Count > 0 Then
                For i As Integer = 0 To ChoiceItems.Count - 1
                    ' Manual layout scales the saved item location, e.g. (10, 20) at 144 DPI
                    ' becomes (15, 30).
                    _items(i).CheckBox.Location = New Point(_items(i).Location.X * ratio, _items(i).Location.Y * ratio)
                Next
            End If
        End If

        ' The text box is placed 4 pixels right of the last check box at the same top unless
        ' CustomizeOtherTextBoxLocation is set.
        If AllowsOther And _items.Count > 0 AndAlso CustomizeOtherTextBoxLocation = False Then
            _otherTextTextBox.Location = New Point(_items(_items.Count - 1).CheckBox.Left + _items(_items.Count - 1).CheckBox.Width + 4, _items(_items.Count - 1).CheckBox.Top)
            _otherTextTextBox.Width = _otherTextboxWidth * ratio
        End If
        PerformAutoSize()
        ResumeLayout()
    End Sub

    Private Sub PopulateData()
        _init = True
        ' Clear runs under _init, so unchecking here leaves the table rows untouched.
        Clear()

        If _dataTable IsNot Nothing And DataField.Length > 0 AndAlso _dataTable.Columns.Count > 0 Then
            _dataFieldIndex = GetColumnIndex(DataField)
            If _dataTable.Rows.Count > 0 And _dataFieldIndex >= 0 Then
                For i As Integer = 0 To _dataTable.Rows.Count - 1
                    If _dataTable.Rows(i).RowState = DataRowState.Deleted Then Continue For
                    Dim value As String = _dataTable.Rows(i)(_dataFieldIndex).ToString
                    ' FindItem searches every check box, the last one included, so a row equal to
                    ' the last key checks that box and leaves the text box empty.
                    Dim chk As CheckBox = FindItem(value)
                    If chk IsNot Nothing Then
                        chk.Checked = True
                    Else
                        ' A value matching no key fills the other text box; if several rows are
                        ' unmatched, the text box ends up showing the last of them.
                        If AllowsOther And _items.Count > 0 And _otherCheckBox IsNot Nothing Then
                            _otherCheckBox.Checked = True
                            _otherTextTextBox.Text = value
                            _otherTextTextBox.Enabled = True
                        End If
                    End If
                Next
            End If
        End If
        _init = False
    End Sub


    Private Function FindItem(ByVal value As String) As CheckBox
        Dim ctl As Control
        For Each ctl In Controls
            If TypeOf ctl Is CheckBox Then
                If CType(ctl, CheckBox).Tag.ToString.ToLower = value.ToLower Then
                    Return CType(ctl, CheckBox)
                End If
            End If
        Next
        Return Nothing
    End Function

    Private Function GetColumnIndex(ByVal columnName As String) As Integer
        Dim index As Integer = -1
        If columnName.Length > 0 Then
            ' A numeric DataField is a column position from 0 to column count minus 1: "2" with
            ' three columns gives 2 and "3" gives -1. Names match ignoring case, and no match
            ' gives -1.
            If IsNumeric(columnName) Then
                If Val(columnName) < _dataTable.Columns.Count And Val(columnName) >= 0 Then
                    index = Val(columnName)
                End If
            Else
                For columnIndex As Integer = 0 To _dataTable.Columns.Count - 1
                    If columnName.ToLower = _dataTable.Columns(columnIndex).ColumnName.ToLower Then
                        index = columnIndex
                        Exit For
                    End If
                Next
            End If
        End If
        Return index
    End Function

    Private Sub PerformAutoSize()
        If AutoSize And _items.Count > 0 Then
            Dim bound As New Size(0, 0)
            ' The bound covers every child control, the other text box included.
            For Each ctl In Controls
                If ctl.left + ctl.width > bound.Width Then
                    bound.Width = ctl.left + ctl.width
                End If
                If ctl.top + ctl.height > bound.Height Then
                    bound.Height = ctl.top + ctl.height
                End If
            Next

            bound.Width += Padding.Right
            bound.Height += Padding.Bottom

            ' Borders add 2 pixels for FixedSingle and 4 for Fixed3D; furthest edges 250 and 40,
            ' padding 3 and FixedSingle give 255 by 45.
            If BorderStyle = Windows.Forms.BorderStyle.FixedSingle Then
                bound.Width += 2
                bound.Height += 2
            ElseIf BorderStyle = Windows.Forms.BorderStyle.Fixed3D Then
                bound.Width += 4
                bound.Height += 4
            End If

            If bound.Width > 0 And bound.Height > 0 Then
                Size = bound
            End If
        End If
    End Sub

    Private Sub otherTextBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        If _dataTable IsNot Nothing And _items.Count > 0 Then
            If _otherTextTextBox.Text.Length > 0 Then
                ' Keys of all items but the last are compared with the trimmed lower-case text,
                ' while the row receives the text as typed.
                Dim txt As String = _otherTextTextBox.Text.Trim.ToLower
                Dim invalid As Boolean
                For index As Integer = 0 To _items.Count - 2
                    If _items(index).Key.ToString.ToLower = txt Then
                        invalid = True
                        Exit For
                    End If
                Next
                If invalid Then
                    MsgBox("""" & _otherTextTextBox.Text.Trim & """ is one of the choice. You can not enter it here. Please check the check box above", MsgBoxStyle.Critical)
                    ' Cancelling keeps focus in the text box while its text equals an ordinary
                    ' key.
                    e.Cancel = True
                Else
                    ' At most one other row is kept, because an existing one is overwritten rather
                    ' than a second added.
                    Dim dr As DataRow = FindOtherDataRow()
                    If dr Is Nothing Then
                        dr = _dataTable.NewRow
                        dr(_dataFieldIndex) = _otherTextTextBox.Text
                        _dataTable.Rows.Add(dr)
                    Else
                        dr(_dataFieldIndex) = _otherTextTextBox.Text
                    End If
                End If
            Else
                ' Emptying the text removes the other row while the other check box stays checked.
                Dim dr As DataRow = FindOtherDataRow()
                If dr IsNot Nothing Then
                    If dr IsNot Nothing Then dr.Delete()
                End If
            End If
        End If
    End Sub

    Public Sub Clear()
        ' An enabled text box is emptied and disabled here; unchecking the other check box below
        ' also resets it through the handler when _init is off.
        If AllowsOther AndAlso _otherTextTextBox.Enabled Then
            _otherTextTextBox.Text = String.Empty
            _otherTextTextBox.Enabled = False
        End If
        Dim ctl As Control
        For Each ctl In Controls
            If TypeOf ctl Is CheckBox Then
                If CType(ctl, CheckBox).Checked Then
                    CType(ctl, CheckBox).Checked = False
                End If
            End If
        Next
    End Sub

End Class
