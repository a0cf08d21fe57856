' Implements a page element drawn as a check marker followed by a caption label and a smaller code
' label, and reports its state as "1", "0" or an empty string. Parse reads XML attributes and
' child elements, then copies colours, font, enabled state and the default checked state onto the
' three parts. Draw calls PerformLayout, which places the marker, caption and code from left to
' right. It keeps that layout until the draw mode changes or LayoutComplete is cleared. Checked is
' the single store behind Value and SetElementValue, and a change to it raises Click.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Xml

Public Class SCheckBox
    Inherits PageElement

    ''' <summary>
    ''' Holds the checked state that Checked, Value and SetElementValue read and write; ReadOnly and
    ''' Enabled are also forwarded to it.
    ''' </summary>
    Private ReadOnly _checkMarker As New CheckMaker With {.Enabled = True}
    Private _checkMarkerSize As Short
    Private _clientRect As Rectangle
    Private ReadOnly _caption As SfLabel
    Private ReadOnly _code As SfLabel
    Private _textVisible As Boolean

    Public Sub New(baseFont As Font, styles As Styles, category As String)

        MyBase.New(baseFont, styles, category)
        _caption = New SfLabel(baseFont)
        ' The code label uses 60% of the base font size, so a 10 pt font gives 6 pt. PerformLayout
        ' rebuilds this font from the zoomed font.
        _code = New SfLabel(New Font(baseFont.Name, baseFont.Size * 0.6))

    End Sub

    ''' <summary>
    ''' Falls back from an explicit description to the caption text and then to ID, so the result is
    ''' never taken from Code.
    ''' </summary>
    Public Overrides Property Description() As String
        Get
            If MyBase.Description.Length > 0 Then
                'user provided description
                Description = MyBase.Description
            ElseIf _caption.Text.Length > 0 Then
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
    ''' Anchors the element at the marker, which PerformLayout places at the element's zoomed
    ''' origin.
    ''' </summary>
    Public Overrides Function UpperLeftCorner() As Point

        Return _checkMarker.Location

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

    ''' <summary>
    ''' An unchecked box returns "0" when enabled and an empty string when disabled. A disabled,
    ''' unchecked box therefore reports no value, even though HasValue is always True.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            If Checked Then
                Return "1"
            ElseIf Enabled Then
                Return "0"
            Else
                Return String.Empty
            End If
        End Get
        Set
            ' Only "1" or a case-insensitive "True" checks the box. "0", an empty string, "yes" or
            ' any other text unchecks it.
            If Value = "1" Then
                Checked = True
            ElseIf String.Compare(Value, "True", True) = 0 Then
                Checked = True
            Else
                Checked = False
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Caption() As String
        Get
            Return _caption.Text
        End Get
    End Property

    Public Overrides Property Code() As String
        Get
            Return MyBase.Code
        End Get
        Set
            MyBase.Code = Value
            _code.Text = Value
        End Set
    End Property

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set
            MyBase.ReadOnly = Value
            _checkMarker.ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Applies the same "1"/"True" rule as the Value setter and goes through Checked, so Click
    ''' fires when the state changes.
    ''' </summary>
    Public Overrides Sub SetElementValue(value As String)

        If value = "1" Then
            Checked = True
        ElseIf String.Compare(value, "True", True) = 0 Then
            Checked = True
        Else
            Checked = False
        End If

    End Sub

    Public Property Checked() As Boolean
        Get
            Return _checkMarker.Checked
        End Get
        Set(value As Boolean)

            ' Click fires only on a real change, so assigning the current state again raises
            ' nothing.
            If Not (_checkMarker.Checked = value) Then
                _checkMarker.Checked = value
                RaiseEvent Click(Me, New EventArgs)
            End If

        End Set
    End Property

    Public Overrides Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _checkMarker.Enabled = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasValue() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set
            MyBase.Text = Value
            _caption.Text = Value
        End Set
    End Property

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

        ' Stores the "1"/"0"/empty form from Value, not a Boolean.
        xb.Update(CategoryName, DataFieldName, Value.ToString(), DataLock, False)

    End Sub

    Public Sub PerformLayout(canvas As Graphics, mode As PageElement.DrawModes)

        ' A new draw mode invalidates the cached layout, because the labels are measured again
        ' with the mode passed in.
        If mode <> DrawMode Then
            DrawMode = mode
            LayoutComplete = False
        End If

        If LayoutComplete Then Exit Sub

        Dim locX As Integer = ZoomX()
        Dim locY As Integer = ZoomY()

        ' The caption is first placed at the origin only to measure its height; it is moved right
        ' of the marker further down.
        _caption.X = locX
        _caption.Y = locY
        _caption.Font = ZoomFont

        _caption.PerformLayout(canvas, mode)
        Dim totalHeight = _caption.Height
        ' With no caption, a single sample character is measured in the same font, so the marker
        ' still gets a height that matches the zoomed text.
        If _caption.Text.Length = 0 Then
            Dim b As New SfLabel(_caption.Font)
            b.Text = "国"
            b.PerformLayout(canvas, mode)
            totalHeight = b.Height
        End If

        ' The marker is a square whose side equals that line height.
        _checkMarkerSize = CType(totalHeight, Short)
        _checkMarker.X = locX
        _checkMarker.Y = locY
        _checkMarker.Size = New Size(_checkMarkerSize, _checkMarkerSize)

        ' For example, at locX 100 with a height of 16 the caption starts after the marker plus a
        ' 2 * g_ZoomRatio gap: 100 + 16 + 3 = 119 at ratio 1.5. A caption 50 wide moves the
        ' running edge to 169, and a code label 20 wide moves it to 189.
        Dim newLoc As Integer = locX + _checkMarkerSize

        If _caption.Visible() AndAlso _caption.Text.Length > 0 Then
            newLoc += 2 * g_ZoomRatio
            _caption.X = newLoc
            _caption.PerformLayout(canvas, mode)
            newLoc += _caption.Width
        End If

        If _code.Text.Length > 0 And CodeVisible Then
            Dim oldCodeFont As Font = _code.Font
            _code.Font = New Font(ZoomFont.Name, ZoomFont.Size * 0.6)
            ' The previous code font is disposed because a new Font object is created on every
            ' layout pass.
            If oldCodeFont IsNot Nothing AndAlso oldCodeFont IsNot _code.Font Then oldCodeFont.Dispose()
            _code.X = newLoc
            _code.Y = locY
            _code.PerformLayout(canvas, mode)
            newLoc += _code.Width
        End If

        ' The client rectangle runs from the element origin to the right edge of the last part
        ' laid out, and it is one caption line high.
        _clientRect = New Rectangle(ZoomX, ZoomY, newLoc - ZoomX, totalHeight)

        LayoutComplete = True

    End Sub

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)

        _code.Visible = CodeVisible
        PerformLayout(canvas, drawMode)

        ' The red asterisk is drawn just left of the marker, offset by the rounded-up width of "*"
        ' (6.3 becomes 7 pixels).
        If Mandatory Then
            Dim markSize = canvas.MeasureString("*", ZoomFont)
            Dim nLocation = New Point(_checkMarker.Location)
            nLocation.X -= Math.Ceiling(markSize.Width)
            canvas.DrawString("*", ZoomFont, Brushes.Red, nLocation)
        End If

        _checkMarker.Draw(canvas, drawMode)
        _caption.Draw(canvas, drawMode)
        _code.Draw(canvas, drawMode)

    End Sub

    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean

        Dim bResult As Boolean

        ' An enabled box reacts to the marker or the caption. When nothing was hit, hitOnCaption
        ' widens the test to the code label as well and lets a disabled box be hit too.
        If Enabled Then
            bResult = If(_checkMarker.HitTest(location), True, _caption.HitTest(location))
        End If
        If Not bResult Then
            If hitOnCaption Then
                bResult = _caption.HitTest(location) Or _code.HitTest(location) Or _checkMarker.HitTest(location)
            End If
        End If

        Return bResult

    End Function

    Public Overrides Function GetElementValue() As String

        'return raw value
        Return Value

    End Function

    Public Overrides Sub Parse(xNode As XmlNode)

        ' Defaults are reset before parsing, so parsing again does not keep an earlier caption or
        ' a hidden-text setting.
        _textVisible = True
        Text = String.Empty

        MyBase.Parse(xNode)

        ' Attributes are read first and child elements second, so a child element such as <text>
        ' overrides an attribute of the same name.
        For Each xAtt As XmlAttribute In xNode.Attributes()
            ParseAttribute(xAtt.Name, xAtt.Value.ToString)
        Next

        For Each xChildNode As XmlNode In xNode.ChildNodes
            If xChildNode.NodeType = XmlNodeType.Element Then
                ParseAttribute(xChildNode.Name, xChildNode.InnerText)
            End If
        Next

        ' Colours, font and enabled state are copied only after PostParse, which the code relies
        ' on to have settled the base values.
        MyBase.PostParse()

        _checkMarker.BackColor = BackColor
        _caption.BackColor = BackColor
        _code.BackColor = BackColor

        _checkMarker.ForeColor = ForeColor
        _caption.ForeColor = ForeColor
        _caption.Font = ZoomFont
        _caption.Visible = _textVisible
        _code.ForeColor = ForeColor
        _checkMarker.Enabled = Enabled
        ' Assigned on the marker directly rather than through Checked, so loading the default does
        ' not raise Click.
        _checkMarker.Checked = ParseTrueFalse(DefaultValue)

    End Sub

    Private Sub ParseAttribute(name As String, value As String)

        Select Case name.ToLower
            Case "textvisible"
                _textVisible = ParseTrueFalse(value)

            Case "text", "caption"
                Text = value
        End Select

    End Sub

    Public Overrides Sub ChangeCaption(newCaption As String)

        _caption.Text = newCaption

    End Sub

    Public Event Click As EventHandler


    ''' <summary>
    ''' MemberwiseClone is a shallow copy. The clone shares the same marker and label objects, so
    ''' changing its Checked or caption also changes the original.
    ''' </summary>
    Public Function Clone() As SCheckBox

        Return DirectCast(Me.MemberwiseClone(), SCheckBox)

    End Function
End Class
