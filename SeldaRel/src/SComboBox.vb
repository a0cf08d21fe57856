' Wraps a Windows Forms ComboBox as a page element. Each item pairs a displayed text with a stored
' value, and an optional caption is drawn separately. Parse resets the element and reads XML
' attributes and child elements. It loads items from an inline "items" list, or from a resource
' that replaces them, then sizes the control and selects the default value. SetElementValue and
' GetElementValue match and return the stored value rather than the displayed text. Draw keeps the
' control's geometry in step with zoom and, when printing, draws the current text over an
' underline.
Imports System.Drawing
Imports System.Xml
Imports System.Windows.Forms

Public Class SComboBox
    Inherits PageElement

    Private ReadOnly _caption As SCaption
    Private WithEvents _comboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Set only when a caption or label child element was parsed. It decides whether Code, Draw and
    ''' HitTest use the caption.
    ''' </summary>
    Private _hasCaption As Boolean
    Public Property PrintUnderLine As Boolean = True

    Public Sub New(baseFont As Font, styles As Styles, category As String)

        MyBase.New(baseFont, styles, category)
        _comboBox = New System.Windows.Forms.ComboBox With {
            .Font = baseFont
        }
        Controls.Add(_comboBox)
        ' The caption is always created, even when no caption element exists, so members that
        ' touch it unconditionally do not need a null check.
        _caption = New SCaption(baseFont, styles, String.Empty)

    End Sub

    Public Overrides Property Description() As String
        Get
            If MyBase.Description.Length > 0 Then
                'user provided description
                Description = MyBase.Description
            ElseIf _caption.HasText Then
                'use caption
                Description = _caption.Text
            Else
                'use ID
                Description = ID
            End If
        End Get
        Set
            MyBase.Description = Value
        End Set
    End Property

    ''' <summary>
    ''' Anchors on the caption when it has text, otherwise on the combo box's own zoomed position.
    ''' </summary>
    Public Overrides Function UpperLeftCorner() As Point

        If _caption.HasText Then
            Return _caption.ZoomLocation
        Else
            Return Me.ZoomLocation
        End If

    End Function

    Public Overrides Property Highlight() As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set
            MyBase.Highlight = Value
            _caption.Highlight = Value
        End Set
    End Property

    Public Overrides Property Value() As String
        Get
            ' An editable combo box with typed text but no selection still counts as having no
            ' value here.
            If HasValue Then
                Value = GetElementValue()
            Else
                Value = String.Empty
            End If
        End Get
        Set
            SetElementValue(Value)
        End Set
    End Property

    ''' <summary>
    ''' Pairs what the list shows (toString returns Text) with what is stored. Every item this class
    ''' adds is one of these, and the DirectCast calls rely on that.
    ''' </summary>
    Private Class ComboboxItem
        Public Property Text As String
        Public Property Value As String

        Public Sub New(text As String)
            Me.Text = text
            Me.Value = text
        End Sub

        Public Sub New(text As String, value As String)
            Me.Text = text
            Me.Value = value
        End Sub

        Public Overrides Function toString() As String
            Return Text
        End Function
    End Class

    Public Overrides ReadOnly Property Caption() As String
        Get
            Return _caption.Text
        End Get
    End Property

    Public Overrides ReadOnly Property HasValue() As Boolean
        Get
            Return _comboBox.SelectedIndex >= 0
        End Get
    End Property

    Public Overrides Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _comboBox.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Once a caption is parsed, its code is reported. Parse copies the element's own code into it
    ''' when the caption has none.
    ''' </summary>
    Public Overrides Property Code() As String
        Get
            If _hasCaption Then
                Return _caption.Code
            Else
                Return MyBase.Code
            End If
        End Get
        Set
            MyBase.Code = Value
            _caption.Code = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches the items by stored value, ignoring case. A value that is not in the list is
    ''' appended as a new item whose text equals the value and is then selected. For example, "x"
    ''' against items Red^R and Blue^B adds and selects an item "x". An empty default adds an empty
    ''' item the same way.
    ''' </summary>
    Public Overrides Sub SetElementValue(value As String)

        Dim selIndex As Short = - 1
        Dim I As Integer
        For I = 0 To _comboBox.Items.Count - 1
            If String.Compare(value, DirectCast(_comboBox.Items(I), ComboboxItem).Value, True) = 0 Then
                selIndex = I
                Exit For
            End If
        Next

        If selIndex >= 0 Then
            _comboBox.SelectedIndex = selIndex
        Else
            _comboBox.Items.Add(New ComboboxItem(value))
            _comboBox.SelectedIndex = _comboBox.Items.Count - 1
        End If

    End Sub

    ''' <summary>
    ''' Read-only is expressed by disabling the control, so setting Enabled afterwards can re-enable
    ''' a read-only box.
    ''' </summary>
    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set
            MyBase.ReadOnly = Value

            _comboBox.Enabled = Not (Value)

        End Set
    End Property

    ''' <summary>
    ''' Reading returns the displayed text, but writing goes through SetElementValue and so matches
    ''' on stored values.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return _comboBox.Text
        End Get
        Set
            SetElementValue(Value)
        End Set
    End Property

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

        xb.Update(CategoryName, DataFieldName, GetElementValue(), DataLock, Enabled)

    End Sub

    ''' <summary>
    ''' Returns the selected item's stored value. Without a selection it falls back to the typed
    ''' text, which only the editable styles allow.
    ''' </summary>
    Public Overrides Function GetElementValue() As String

        Dim sResult As String = String.Empty

        If _comboBox.SelectedItem IsNot Nothing Then
            sResult = DirectCast(_comboBox.SelectedItem, ComboboxItem).Value
        Else
            sResult = _comboBox.Text
        End If

        Return sResult

    End Function

    Public Overrides Sub Parse(xNode As XmlNode)

        ' Caption, items, caption flag and underline setting are reset so parsing again starts
        ' clean.
        _caption.Clear()
        _comboBox.Items.Clear()
        _hasCaption = False
        PrintUnderLine = True

        MyBase.Parse(xNode)

        For Each xAtt As XmlAttribute In xNode.Attributes()
            ParseAttribute(xAtt.Name, xAtt.Value.ToString)
        Next

        For Each xChildNode As XmlNode In xNode.ChildNodes
            If xChildNode.NodeType = XmlNodeType.Element Then
                Dim cName = xChildNode.Name
                Dim cText = xChildNode.InnerText
                Select Case cName.ToLower()
                    ' A caption or label child is parsed by the caption itself; every other
                    ' element child is treated like an attribute and, being read later, overrides
                    ' it.
                    Case "caption", "label"
                        _caption.Parse(xChildNode)
                        _hasCaption = True
                    Case Else
                        ParseAttribute(xChildNode.Name, xChildNode.InnerText)
                End Select
            End If
        Next

        MyBase.PostParse()

        If _hasCaption AndAlso _caption.Code.Length = 0 Then _caption.Code = MyBase.Code

        ' format for item is:  text^value
        ' if no ^value specified, value=text

        If HasResource() Then

            ' Resource items replace any inline "items" list.
            _comboBox.Items.Clear()
            Dim lItems = GetResource()
            For Each s In lItems
                ' An entry such as "Yes^1" shows "Yes" and stores "1". Text after a second "^" is
                ' ignored.
                If s.IndexOf("^") >= 0 Then
                    Dim parts = s.Split("^")
                    _comboBox.Items.Add(New ComboboxItem(parts(0), parts(1)))
                Else
                    _comboBox.Items.Add(New ComboboxItem(s))
                End If
            Next

            'if the drop down style is drop down, then it
            ' can be typed in so we need an auto complete
            If _comboBox.DropDownStyle <> ComboBoxStyle.DropDownList Then

                Dim completeList As New AutoCompleteStringCollection
                For Each s In lItems
                    If s.IndexOf("^") >= 0 Then
                        'autocomplete is just the texts (left side of ^)
                        Dim parts = s.Split("^")
                        completeList.Add(parts(0))
                    Else
                        completeList.Add(s)
                    End If
                Next

                _comboBox.AutoCompleteCustomSource = completeList
                _comboBox.AutoCompleteMode = AutoCompleteMode.Suggest
                _comboBox.AutoCompleteSource = AutoCompleteSource.CustomSource
            End If

        End If

        _comboBox.Name = ID
        _comboBox.Font = ZoomFont
        _comboBox.Location = ZoomLocation
        _comboBox.Size = ZoomSize
        ' Selecting the default comes after the items are loaded, so a default that matches a
        ' stored value selects that item instead of adding a new one.
        SetElementValue(DefaultValue)

        ' A transparent element colour is replaced by white for the control.
        If Me.BackColor <> Color.Transparent Then
            _comboBox.BackColor = Me.BackColor
        Else
            _comboBox.BackColor = Color.White
        End If
        _comboBox.ForeColor = Me.ForeColor
        _comboBox.Enabled = Enabled

    End Sub

    Private Sub ParseAttribute(name As String, value As String)

        Select Case name.ToLower
            Case "dropdownstyle"
                ParseDropDownStyle(value)
            Case "items"
                ParseItems(value)
            Case "printunderline"
                PrintUnderLine = ParseTrueFalse(value)
        End Select

    End Sub

    ''' <summary>
    ''' Splits on "|" and then "^". For example, "Red^R|Blue" yields Red storing R and Blue storing
    ''' Blue. Existing items are cleared first.
    ''' </summary>
    Private Sub ParseItems(values As String)

        _comboBox.Items.Clear()

        Dim parts = values.Split("|")
        For Each part In parts
            If part.IndexOf("^") >= 0 Then
                Dim newParts = part.Split("^")
                _comboBox.Items.Add(New ComboboxItem(newParts(0), newParts(1)))
            Else
                _comboBox.Items.Add(New ComboboxItem(part))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Any unrecognised style text, including an empty one, falls back to the editable DropDown
    ''' style.
    ''' </summary>
    Private Sub ParseDropDownStyle(value As String)

        Select Case value.ToLower
            Case "dropdownlist"
                _comboBox.DropDownStyle = ComboBoxStyle.DropDownList
            Case "simple"
                _comboBox.DropDownStyle = ComboBoxStyle.Simple
            Case Else
                _comboBox.DropDownStyle = ComboBoxStyle.DropDown
        End Select

    End Sub

    Public Overrides Sub Draw(canvas As Graphics, mode As PageElement.DrawModes)

        _caption.CodeVisible = CodeVisible

        ' A change of draw mode forces the control's font, location and size to be recomputed from
        ' the zoomed values.
        If mode <> DrawMode Then
            DrawMode = mode
            LayoutComplete = False
        End If

        If LayoutComplete = False Then

            _comboBox.Font = ZoomFont
            _comboBox.Location = ZoomLocation
            _comboBox.Size = ZoomSize

            LayoutComplete = True
        End If

        ' Without a caption, a highlight is drawn by DrawHighlightMarker instead of through the
        ' caption.
        If _hasCaption Then
            If Mandatory Then
                _caption.MandatoryMark = True
            Else
                _caption.MandatoryMark = False
            End If
            _caption.Draw(canvas, mode)
        ElseIf Highlight Then
            DrawHighlightMarker(canvas)
        End If

        Select Case mode
            Case PageElement.DrawModes.Cursor

                Dim pn As New Pen(_comboBox.ForeColor)
                canvas.DrawRectangle(pn, _comboBox.Bounds)
                pn.Dispose()

            ' Printing draws the control's current text in a label sized like the control,
            ' followed by an underline.
            Case PageElement.DrawModes.Print

                Dim sValue As String

                ' This draws the value as text in a rectangle representing the cell (field) size.
                ' (This rectangle is not printed; instead, the next line draws underscore to show the cell.)

                sValue = _comboBox.Text

                Dim sLabel As New SfLabel(ZoomFont) With {
                    .Location = _comboBox.Location,
                    .Size = _comboBox.Size,
                    .MultipleLine = False,
                    .Text = sValue,
                    .AutoSize = False
                    }
                sLabel.Draw(canvas, CType(-1, PageElement.DrawModes))

                ' This draws the underscore.
                ' (This line is not part of the layout grid; it appears one dot above the grid lines.)
                Dim nY = ZoomLocation.Y + ZoomSize.Height - 1
                canvas.DrawLine(Pens.Black, ZoomLocation.X, nY, ZoomLocation.X + ZoomSize.Width, nY)

        End Select

    End Sub

    Public Overrides Sub ZoomElement()

        MyBase.ZoomElement()
        _caption.ZoomElement()
        If _hasCaption Then _caption.ZoomElement()

        _comboBox.Font = ZoomFont
        _comboBox.Location = ZoomLocation
        _comboBox.Size = ZoomSize
    End Sub

    ''' <summary>
    ''' Returns False unless hitOnCaption is set. The caption is tested first, then the control's
    ''' own area.
    ''' </summary>
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean

        Dim bResult As Boolean
        If hitOnCaption AndAlso _hasCaption Then
            bResult = _caption.HitTest(location, hitOnCaption)
        End If
        If Not bResult And hitOnCaption Then bResult = HitOnAControl(_comboBox, location)

        Return bResult

    End Function

    Public Overrides Sub ChangeCaption(newCaption As String)

        _caption.Text = newCaption

    End Sub

    ''' <summary>
    ''' Swallows wheel events so scrolling over the box does not change the selection.
    ''' </summary>
    Private Sub _comboBox_MouseWheel(sender As Object, e As MouseEventArgs) Handles _comboBox.MouseWheel

        'no mouse wheel on combobox to prevent accidental updating
        'of the current value

        Dim mwe = CType(e, HandledMouseEventArgs)
        mwe.Handled = True

    End Sub

    ''' <summary>
    ''' MemberwiseClone is a shallow copy, so the clone shares the same ComboBox control and caption
    ''' as the original.
    ''' </summary>
    Public Function Clone() As SComboBox

        Return DirectCast(Me.MemberwiseClone(), SComboBox)

    End Function
End Class
