' Lays out and paints one text value on a page, on screen through TextRenderer and on paper
' through Graphics.DrawString, and wraps it as a page element read from XML. SLabelField owns one
' SfLabel for the value and one SCaption. It parses its node's attributes and first caption or
' label child, and passes every incoming value through a format string. On each Draw it copies its
' zoomed font, location, size, alignment and auto-size setting into the SfLabel. SfLabel sizes
' itself, picks text flags and rebuilds its brushes in PerformLayout, which its own Draw calls;
' the work is redone only after the draw mode changes or the layout is invalidated.
Imports System.Xml
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Text box that measures its own text unless it has a fixed width; the cached rectangle, flags and
''' brushes below are only valid while LayoutComplete is True.
''' </summary>
Public Class SfLabel
    Inherits ElementBase
    ''' <summary>
    ''' Mode of the last layout; print and screen measure text with different APIs, so a change of
    ''' mode forces a new layout.
    ''' </summary>
    Private _drawMode As PageElement.DrawModes
    Private _autoSize As Boolean = True
    Private _multipleLine As Boolean
    Private _fixedWidth As Boolean
    Private _fixedHeight As Boolean
    Private _visible As Boolean = True
    ''' <summary>
    ''' Filled by PerformLayout and read by Draw; _flags is only used for wrapped text or
    ''' single-line text not aligned TopLeft.
    ''' </summary>
    Private _clientRect As Rectangle
    Private _flags As TextFormatFlags
    ''' <summary>
    ''' Recreated on every layout and disposed both before being replaced and in Dispose.
    ''' </summary>
    Private _bkBrush, _foreBrush, _highlightBrush As SolidBrush
    Private _Aligment As ContentAlignment
    Private _Highlight As Boolean
    Public Property Aligment As ContentAlignment
        Get
            Return _Aligment
        End Get
        Set(value As ContentAlignment)
            _Aligment = value
        End Set
    End Property
    Public Overloads Property Highlight As Boolean
        Get
            Return _Highlight
        End Get
        Set(value As Boolean)
            _Highlight = value
        End Set
    End Property
    Public Property MultipleLine As Boolean
        Get
            Return _multipleLine
        End Get
        Set(value As Boolean)
            _multipleLine = value
        End Set
    End Property
    ''' <summary>
    ''' A fixed width implies wrapping within that width, so turning it on also turns on
    ''' MultipleLine and turns off AutoSize; turning it off restores neither.
    ''' </summary>
    Public Property FixedWidth As Boolean
        Get
            Return _fixedWidth
        End Get
        Set(value As Boolean)
            _fixedWidth = value
            If value Then
                _multipleLine = True
                _autoSize = False
            End If
            LayoutComplete = False
        End Set
    End Property
    Public Property FixedHeight As Boolean
        Get
            Return _fixedHeight
        End Get
        Set(value As Boolean)
            _fixedHeight = value
            LayoutComplete = False
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(font As Font)
        MyBase.New()
        MyBase.Font = font
    End Sub
    ''' <summary>
    ''' Layout is invalidated only on an actual change, so setting the same value each Draw costs
    ''' nothing.
    ''' </summary>
    Public Overloads Property AutoSize() As Boolean
        Get
            Return _autoSize
        End Get
        Set(ByVal value As Boolean)
            If _autoSize <> value Then
                _autoSize = value
                LayoutComplete = False
            End If
        End Set
    End Property
    Public Overloads Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
        End Set
    End Property
    ''' <summary>
    ''' Runs only when needed: a new draw mode clears LayoutComplete, and otherwise the cached size,
    ''' flags and brushes from the last run are kept.
    ''' </summary>
    Public Sub PerformLayout(canvas As Graphics, drawMode As PageElement.DrawModes)
        If _drawMode <> drawMode Then
            LayoutComplete = False
            _drawMode = drawMode
        End If

        If Not LayoutComplete Then
            ' A fixed width of zero leaves nothing to wrap into, and a fixed width without
            ' wrapping has no meaning, so both cases fall back to measured width; the reset stays
            ' in the field.
            If _fixedWidth And Me.Width = 0 Then
                _fixedWidth = False
            End If
            If Not _multipleLine Then
                _fixedWidth = False
            End If
            If Not _fixedWidth Then
                If Text.Length = 0 Then
                    Width = 0
                Else
                    Dim labelSize As Size = GetLabelSize(canvas)
                    If _visible Then
                        ' GetLabelSize already adds 1; with a measured width of 80 and a
                        ' g_ZoomRatio of 1.5 the width becomes 80 + 3 = 83. A hidden label gets
                        ' width 0 but its height is still set below.
                        Width = CInt(Math.Ceiling(labelSize.Width) + 2 * g_ZoomRatio) 'note ceiling
                    Else
                        Width = 0
                    End If
                    If Not _fixedHeight Then
                        ' With text measured at 14 pixels high, GetLabelSize returns 15 and Height
                        ' becomes 16.
                        Height = Math.Ceiling(labelSize.Height) + 1 '1 for padding (height = font.height + 2)
                    End If

                End If
            Else ' fixed width
                ' Width is kept as given and only the height follows the wrapped text, unless the
                ' height is fixed too.
                If Text.Length > 0 And _visible And Not _fixedHeight Then
                    Dim sz As Size = GetLabelSize(canvas)
                    Height = Math.Ceiling(sz.Height) + 1 '1 for padding (height = font.height + 2)
                End If
            End If
            _clientRect = ClientAreaRect

            ' Wrapped text always gets WordBreak plus one vertical and one horizontal flag from
            ' the alignment.
            If _multipleLine Then
                _flags = TextFormatFlags.WordBreak
                Select Case Aligment
                    Case ContentAlignment.BottomCenter
                        _flags += TextFormatFlags.Bottom + TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.BottomLeft
                        _flags += TextFormatFlags.Bottom + TextFormatFlags.Left
                    Case ContentAlignment.BottomRight
                        _flags += TextFormatFlags.Bottom + TextFormatFlags.Right
                    Case ContentAlignment.MiddleCenter
                        _flags += TextFormatFlags.VerticalCenter + TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.MiddleLeft
                        _flags += TextFormatFlags.VerticalCenter + TextFormatFlags.Left
                    Case ContentAlignment.MiddleRight
                        _flags += TextFormatFlags.VerticalCenter + TextFormatFlags.Right
                    Case ContentAlignment.TopCenter
                        _flags += TextFormatFlags.Top + TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.TopLeft
                        _flags += TextFormatFlags.Top + TextFormatFlags.Left
                    Case ContentAlignment.TopRight
                        _flags += TextFormatFlags.Top + TextFormatFlags.Right
                End Select
            Else
                ' Single-line TopLeft text is drawn at a point in Draw without flags, so flags are
                ' only built for the other alignments.
                If Aligment <> ContentAlignment.TopLeft Then
                    _flags = TextFormatFlags.Default
                    Select Case Aligment
                        Case ContentAlignment.BottomLeft
                            _flags += TextFormatFlags.Left + TextFormatFlags.Bottom
                        Case ContentAlignment.BottomCenter
                            _flags += TextFormatFlags.HorizontalCenter + TextFormatFlags.Bottom
                        Case ContentAlignment.BottomRight
                            _flags += TextFormatFlags.Right + TextFormatFlags.Bottom
                        Case ContentAlignment.MiddleLeft
                            _flags += TextFormatFlags.Left + TextFormatFlags.VerticalCenter
                        Case ContentAlignment.MiddleCenter
                            _flags += TextFormatFlags.HorizontalCenter + TextFormatFlags.VerticalCenter
                        Case ContentAlignment.MiddleRight
                            _flags += TextFormatFlags.Right + TextFormatFlags.VerticalCenter
                        Case ContentAlignment.TopLeft
                            _flags += TextFormatFlags.Left + TextFormatFlags.Top
                        Case ContentAlignment.TopCenter
                            _flags += TextFormatFlags.HorizontalCenter + TextFormatFlags.Top
                        Case ContentAlignment.TopRight
                            _flags += TextFormatFlags.Right + TextFormatFlags.Top
                    End Select
                End If
            End If
            ' Brushes are rebuilt here so that colour changes made before the next layout show up
            ' when it runs.
            If _bkBrush IsNot Nothing Then _bkBrush.Dispose()
            _bkBrush = New SolidBrush(BackColor)
            If _foreBrush IsNot Nothing Then _foreBrush.Dispose()
            _foreBrush = New SolidBrush(ForeColor)
            If _highlightBrush IsNot Nothing Then _highlightBrush.Dispose()
            ' Alpha 128 keeps the label text visible through the green highlight.
            _highlightBrush = New SolidBrush(Color.FromArgb(128, 0, 255, 0))

            LayoutComplete = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the text size plus one pixel each way, measured the same way the current draw mode
    ''' will paint it.
    ''' </summary>
    Private Function GetLabelSize(canvas As Graphics) As Size
        If Text.Length = 0 Then
            If _fixedWidth Then
                Return New Size(Width, Font.Height)
            Else
                Return New Size(0, 0)
            End If
        End If
        If _drawMode = PageElement.DrawModes.Print Then
            ' MeasureTrailingSpaces makes trailing blanks count, and the huge layout box stops any
            ' wrapping unless the width is fixed, when the text wraps within that width. The size
            ' then matches what DrawString puts on paper.
            Dim sf As New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Near, .Trimming = StringTrimming.None, .FormatFlags = StringFormatFlags.MeasureTrailingSpaces}
            ' Integer.MaxValue sides mean the box never limits the text, except the width when it
            ' is fixed.
            Dim layoutRect As New RectangleF(0, 0, If(_fixedWidth, Width, Integer.MaxValue), Integer.MaxValue)
            Dim ranges() As CharacterRange = {New CharacterRange(0, Text.Length)}
            Dim regions() As Region = New Region(0) {}
            sf.SetMeasurableCharacterRanges(ranges)
            regions = canvas.MeasureCharacterRanges(Text, Font, layoutRect, sf)
            ' A single character range covering the whole text gives one region, whose bounds are
            ' the extent of the drawn text.
            layoutRect = regions(regions.Count - 1).GetBounds(canvas)

            ' CInt rounds to nearest, so a right edge of 79.6 gives 80.6 and then 81.
            Return New Size(CInt(layoutRect.Right + 1.0F), CInt(layoutRect.Bottom + 1.0F))
        Else
            Dim f As TextFormatFlags = TextFormatFlags.NoPadding
            If _fixedWidth Then
                ' WordBreak with the fixed width as the box makes the height that of the wrapped
                ' lines.
                Dim sz As Size = TextRenderer.MeasureText(canvas, Text, Font, New Size(Width, Integer.MaxValue), TextFormatFlags.WordBreak)
                Return New Size(CInt(sz.Width + 1.0F), CInt(sz.Height + 1.0F))
            Else
                Dim sz As Size = TextRenderer.MeasureText(canvas, Text, Font, New Size(Integer.MaxValue, Integer.MaxValue), f)
                Return New Size(CInt(sz.Width + 1.0F), CInt(sz.Height + 1.0F))
            End If
        End If
    End Function
    ''' <summary>
    ''' Does nothing for empty or hidden text; otherwise lays out first, so a label is never painted
    ''' with stale size or brushes.
    ''' </summary>
    Public Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)

        If Text.Length > 0 And _visible Then
            PerformLayout(canvas, drawMode)

            If BackColor <> Color.Transparent Then
                canvas.FillRectangle(_bkBrush, _clientRect)
            End If
            ' Without auto-size the box may be smaller than the text, so drawing is clipped to it.
            If Not _autoSize Then
                canvas.SetClip(_clientRect)
            End If
            If drawMode = PageElement.DrawModes.Print Then
                If _autoSize Then
                    ' Auto-size print output is drawn from the top-left Location with no box, so
                    ' alignment does not apply.
                    canvas.DrawString(Text, Font, _foreBrush, Location)
                Else
                    ' Maps each ContentAlignment to horizontal (Alignment) and vertical
                    ' (LineAlignment) Near, Center or Far inside the client rectangle.
                    Dim sf As New StringFormat
                    Select Case Aligment
                        Case ContentAlignment.TopLeft
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Near
                        Case ContentAlignment.TopCenter
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Near
                        Case ContentAlignment.TopRight
                            sf.Alignment = StringAlignment.Far
                            sf.LineAlignment = StringAlignment.Near
                        Case ContentAlignment.MiddleLeft
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Center
                        Case ContentAlignment.MiddleCenter
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                        Case ContentAlignment.MiddleRight
                            sf.Alignment = StringAlignment.Far
                            sf.LineAlignment = StringAlignment.Center
                        Case ContentAlignment.BottomLeft
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Far
                        Case ContentAlignment.BottomCenter
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Far
                        Case ContentAlignment.BottomRight
                            sf.Alignment = StringAlignment.Far
                            sf.LineAlignment = StringAlignment.Far
                    End Select
                    canvas.DrawString(Text, Font, _foreBrush, _clientRect, sf)
                    sf.Dispose()
                End If
            Else
                ' The highlight is only shown on screen, drawn over the background and under the
                ' text.
                If Highlight Then
                    canvas.FillRectangle(_highlightBrush, _clientRect)
                End If
                If _multipleLine Then
                    TextRenderer.DrawText(canvas, MyBase.Text, MyBase.Font, _clientRect, ForeColor, _flags)
                Else
                    If Aligment = ContentAlignment.TopLeft Then
                        ' The point overload draws with no box, so the text is not aligned or
                        ' wrapped.
                        TextRenderer.DrawText(canvas, MyBase.Text, MyBase.Font, _clientRect.Location, MyBase.ForeColor)
                    Else
                        TextRenderer.DrawText(canvas, MyBase.Text, MyBase.Font, _clientRect, MyBase.ForeColor, _flags)
                    End If
                End If
            End If
            ' Undoes the clip set above so later drawing on the same canvas is not limited to this
            ' label.
            If Not _autoSize Then
                canvas.ResetClip()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Frees the three brushes created by PerformLayout after the base element is disposed.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If _bkBrush IsNot Nothing Then _bkBrush.Dispose()
        If _foreBrush IsNot Nothing Then _foreBrush.Dispose()
        If _highlightBrush IsNot Nothing Then _highlightBrush.Dispose()
    End Sub
End Class
''' <summary>
''' Page element showing a formatted read-only value, with an optional caption, stored back through
''' WriteData.
''' </summary>
Public Class SLabelField
    Inherits PageElement

    Private ReadOnly _labelField As SfLabel
    Private ReadOnly _caption As SCaption
    Private _hasCaption As Boolean
    Private _format As String
    Private _textVisible As Boolean
    ''' <summary>
    ''' True until a non-TopLeft alignment or an explicit SSize turns it off; only Parse sets it
    ''' back.
    ''' </summary>
    Private _autoSize As Boolean = True
    Private _align As ContentAlignment
    Private _PrintUnderLine As Boolean
    Public Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)
        _labelField = New SfLabel(baseFont)
        _caption = New SCaption(baseFont, styles, String.Empty)
        PrintUnderLine = True
        _format = String.Empty
        _textVisible = True
        _autoSize = True
        _align = ContentAlignment.MiddleLeft
    End Sub
    Public Property Aligment As ContentAlignment
        Get
            Return _align
        End Get
        Set(value As ContentAlignment)
            _align = value
            ' Any alignment other than TopLeft needs a box to align within, so auto-size is turned
            ' off; setting TopLeft later does not turn it back on.
            If value <> ContentAlignment.TopLeft Then
                _autoSize = False
            End If
            LayoutComplete = False
        End Set
    End Property

    Public Overrides Property SSize As String
        Get
            Return MyBase.SSize
        End Get
        Set(value As String)
            MyBase.SSize = value
            ' An explicit size means the label keeps that size instead of growing to fit its text.
            _autoSize = False
        End Set
    End Property

    Public Overrides Property Description() As String
        Get
            ' Falls back from the element's own description to the caption text, then to the ID.
            If MyBase.Description.Length > 0 Then
                Return MyBase.Description
            ElseIf _caption.HasText Then
                Return _caption.Text
            End If
            Return ID
        End Get
        Set(ByVal value As String)
            MyBase.Description = value
        End Set
    End Property

    Public Overrides Function UpperLeftCorner() As Point
        ' With caption text the element's visible top-left is the caption's zoomed position.
        If _caption.HasText Then Return _caption.ZoomLocation
        Return ZoomLocation
    End Function

    Public Overrides Property Highlight() As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set(ByVal value As Boolean)
            MyBase.Highlight = value
            ' The caption is highlighted together with the field.
            _caption.Highlight = value
        End Set
    End Property

    Public Overrides Property Value() As String
        Get
            Return _labelField.Text
        End Get
        Set(ByVal value As String)
            ' Value, Text and SetElementValue all store the formatted text, so the getters return
            ' the text as displayed, not the raw input.
            _labelField.Text = BuildText(value)
        End Set
    End Property
    Public Overrides ReadOnly Property HasValue() As Boolean
        Get
            Return (Me._labelField.Text.Length > 0)
        End Get
    End Property
    Public Property PrintUnderLine As Boolean
        Get
            Return _PrintUnderLine
        End Get
        Set(value As Boolean)
            _PrintUnderLine = value
        End Set
    End Property

    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _labelField.Enabled = value
        End Set
    End Property
    Public Overrides Property Code As String
        Get
            ' With a caption the caption's code wins; the setter writes both, so they stay equal
            ' unless Parse gives the caption its own.
            If _hasCaption Then
                Return _caption.Code
            End If
            Return MyBase.Code
        End Get
        Set(value As String)
            MyBase.Code = value
            _caption.Code = value
        End Set
    End Property
    Public Overrides Sub SetElementValue(value As String)
        _labelField.Text = BuildText(value)
    End Sub
    Public Overrides Property Text As String
        Get
            Return _labelField.Text
        End Get
        Set(value As String)
            _labelField.Text = BuildText(value)
        End Set
    End Property

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' Passes the displayed, formatted text to xb.Update with the category, data field name,
        ' lock and enabled state.
        xb.Update(CategoryName, DataFieldName, _labelField.Text, DataLock, Enabled)
    End Sub
    Public Overrides Function GetElementValue() As String
        Return _labelField.Text
    End Function
    Public Overrides Sub Parse(xNode As XmlNode)

        ' Every setting is reset so a node that omits an attribute does not keep a value from an
        ' earlier parse.
        _caption.Clear()
        _labelField.Text = String.Empty
        _format = String.Empty
        _textVisible = True
        _hasCaption = False
        _autoSize = True
        ' Set through the property after _autoSize is True; TopLeft leaves auto-size on, and an
        ' alignment attribute read below may turn it off.
        Aligment = ContentAlignment.TopLeft


        MyBase.Parse(xNode)
        ' Attributes are read after the base parse, so format, alignment and textvisible here are
        ' applied after it.
        For Each attr As XmlAttribute In xNode.Attributes
            ParseAttribute(attr.Name, attr.Value.ToString())
        Next
        For Each field As XmlNode In xNode.ChildNodes
            ' Only the first child named caption or label, in any case, is used; later ones are
            ' ignored.
            If field.Name.ToLower() = "caption" Or field.Name.ToLower() = "label" Then
                _caption.Parse(field)
                _hasCaption = True
                Exit For
            End If
        Next
        ' A caption without its own code takes the element's code, so the Code getter still
        ' returns one.
        If _hasCaption AndAlso _caption.Code.Length = 0 Then
            _caption.Code = MyBase.Code
        End If

        _labelField.Visible = _textVisible
        _labelField.Font = ZoomFont
        _labelField.Location = ZoomLocation
        _labelField.Size = ZoomSize
        ' Text set during the base parse went through BuildText before the format attribute was
        ' read, so it is formatted again; otherwise DefaultValue is shown.
        If Text.Length > 0 Then
            _labelField.Text = BuildText(Text)
        Else
            _labelField.Text = BuildText(DefaultValue)
        End If
        _labelField.ForeColor = ForeColor
        _labelField.BackColor = BackColor
        MyBase.PostParse()
    End Sub
    ''' <summary>
    ''' Formats the value through SString with the format read from the node; an empty format is
    ''' passed on as is.
    ''' </summary>
    Private Function BuildText(value As String) As String
        Dim s As New SString(value)
        s.Format = _format
        Return s.ToString
    End Function
    Private Sub ParseAttribute(name As String, value As String)
        ' Attribute names are matched case-insensitively and unknown ones are ignored.
        Select Case name.ToLower
            Case "alignment", "textalign"
                Aligment = ParseContentAlignment(value)
            Case "textvisible"
                _textVisible = ParseTrueFalse(value)
            Case "format"
                _format = value
        End Select
    End Sub
    Public Overrides Sub Draw(canvas As Graphics, newDrawMode As DrawModes)

        ' Copied on every call so the caption follows the current code visibility without a new
        ' layout.
        _caption.CodeVisible = CodeVisible
        ' A new draw mode invalidates layout, so zoomed values and alignment are pushed to the
        ' label again.
        If newDrawMode <> DrawMode Then
            DrawMode = newDrawMode
            LayoutComplete = False
        End If
        If Not LayoutComplete Then
            _labelField.Font = ZoomFont
            _labelField.Location = ZoomLocation
            _labelField.Size = ZoomSize
            _labelField.Aligment = Aligment
            ' The label's AutoSize setter only relayouts it when this value differs.
            _labelField.AutoSize = _autoSize

            LayoutComplete = True

        End If
        ' The caption shows the mandatory mark and highlight itself; without a caption the element
        ' draws its own highlight marker.
        If _hasCaption Then
            If Mandatory Then
                _caption.MandatoryMark = True
            Else
                _caption.MandatoryMark = False
            End If
            _caption.Draw(canvas, newDrawMode)
        ElseIf Highlight Then
            DrawHighlightMarker(canvas)
        End If
        ' The label is drawn last, on top of the caption and any highlight marker.
        _labelField.Draw(canvas, newDrawMode)
    End Sub

    Public Overrides Sub ZoomElement()

        ' The base call computes the zoomed font, location and size, which are then copied into
        ' the label.
        MyBase.ZoomElement() 'gives base properties correct zoom values (location, size, font...)
        _caption.ZoomElement()
        If _hasCaption Then _caption.ZoomElement()
        _labelField.Font = ZoomFont
        _labelField.Location = ZoomLocation
        _labelField.Size = ZoomSize

    End Sub
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        ' The label is tested first; the caption only counts when the caller asks for it and a
        ' caption was parsed.
        Dim result As Boolean = _labelField.HitTest(location)
        If Not result And hitOnCaption And _hasCaption Then
            result = _caption.HitTest(location, hitOnCaption)
        End If
        Return result
    End Function

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub
    Public Function Clone() As SLabelField
        ' MemberwiseClone is a shallow copy, so the clone shares this element's SfLabel and
        ' SCaption instances.
        Return CType(Me.MemberwiseClone(), SLabelField)
    End Function
End Class
