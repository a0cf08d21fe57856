''' <summary>
''' Date-and-time entry element that pairs a DateTimeBox control with an optional caption. Parse
''' reads the XML node, places the control at the zoomed position and seeds it from a now keyword or
''' a parseable default; PostParse runs last. Draw and ZoomElement keep the control aligned with
''' zoom and draw mode. Unlike the date-only box, Value, GetElementValue and WriteData all pass the
''' raw text through without reformatting.
''' </summary>
Public Class SDatetimeBox
    Inherits PageElement

    Private ReadOnly _caption As SCaption
    Private ReadOnly _textBox As DateTimeBox
    Private _hasCaption As Boolean
    ''' <summary>
    ''' Stays False until Parse sets it to True, since the constructor leaves it unset.
    ''' </summary>
    Private _PrintUnderLine As Boolean
    Public Sub New(font As Font, styles As Styles, category As String)
        MyBase.New(font, styles, category)
        ' Input is limited to 20 characters, enough for a date with a time.
        _textBox = New DateTimeBox(font) With {
            .MaxLength = 20
        }
        Me.Controls.Add(_textBox)
        _caption = New SCaption(font, styles, String.Empty)
    End Sub

    Public Overrides Property Description As String
        Get
            ' Falls back from an explicit description to the caption text, then to the element ID.
            If MyBase.[Description].Length > 0 Then
                Return MyBase.[Description]
            ElseIf _caption.HasText Then
                Return _caption.Text
            Else
                Return Me.ID
            End If

        End Get
        Set(value As String)
            MyBase.[Description] = value
        End Set
    End Property

    Public Overrides Function UpperLeftCorner() As Point
        If _caption.HasText Then
            Return _caption.ZoomLocation
        Else
            Return Me.ZoomLocation
        End If
    End Function

    Public Property PrintUnderLine As Boolean
        Get
            Return _PrintUnderLine
        End Get
        Set(value As Boolean)
            _PrintUnderLine = value
        End Set
    End Property

    Public Overrides Property Highlight As Boolean
        Set(value As Boolean)
            MyBase.Highlight = value
            ' The caption mirrors the element's highlight.
            _caption.Highlight = value

        End Set
        Get
            Return MyBase.Highlight
        End Get
    End Property

    Public Overrides Property Value As String
        Set(value As String)
            _textBox.Text = value
        End Set
        Get
            ' Raw text is returned without checking that it is a date.
            Return _textBox.Text
        End Get
    End Property

    Public Overrides ReadOnly Property Caption As String
        Get
            Return _caption.Text
        End Get
    End Property

    Public Overrides Property Code As String
        Set(value As String)
            MyBase.Code = value
            _caption.Code = value

        End Set
        Get
            ' Caption code when a caption was parsed; the setter above keeps both codes equal
            ' until Parse changes the caption's.
            If _hasCaption Then
                Return _caption.Code
            Else
                Return MyBase.Code
            End If
        End Get
    End Property

    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _textBox.Enabled = value

        End Set
    End Property

    Public Overrides ReadOnly Property HasValue As Boolean
        Get
            Return _textBox.Text.Length > 0
        End Get
    End Property

    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly

        End Get
        Set(value As Boolean)
            ' Forced enabled before becoming read-only so the value shows read-only instead of
            ' disabled. Turning ReadOnly off leaves Enabled unchanged.
            If value Then
                _textBox.Enabled = True
            End If
            MyBase.ReadOnly = value
            _textBox.ReadOnly = value
        End Set
    End Property

    Public Overrides Property Text As String
        Get
            Return _textBox.Text
        End Get
        Set(value As String)
            _textBox.Text = value
        End Set
    End Property

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' Writes the raw text, so input that is not a date reaches the data unchanged.
        xb.Update(Me.CategoryName, Me.DataFieldName, _textBox.Text, Me.DataLock, Me.Enabled)
    End Sub

    Public Overrides Function GetElementValue() As String
        Return _textBox.Text
    End Function

    Public Overrides Sub Parse(xNode As System.Xml.XmlNode)


        ' The caption is cleared before the base parse. The flag, alignment, format and underline
        ' defaults are reset after it but before this element's own attributes.
        _caption.Clear()
        MyBase.Parse(xNode)
        _hasCaption = False
        _textBox.TextAlign = HorizontalAlignment.Center
        _textBox.Format = _textBox.DEFAULT_FORMAT
        _PrintUnderLine = True
        Dim attr As System.Xml.XmlAttribute
        For Each attr In xNode.Attributes
            ParseAttribute(attr.Name, attr.Value)
        Next

        ' Only the first caption or label child is read; the loop stops there, and other child
        ' elements are not treated as settings.
        For Each nd As System.Xml.XmlNode In xNode.ChildNodes
            If nd.Name.ToLower = "caption" Or nd.Name.ToLower = "label" Then
                _caption.Parse(nd)
                _hasCaption = True
                Exit For
            End If
        Next

        _textBox.Name = Me.ID
        _textBox.Font = Me.ZoomFont
        _textBox.Location = Me.ZoomLocation
        _textBox.Size = Me.ZoomSize
        ' A now default, in any case, fills in the current date and time in the current culture's
        ' text form. Any other default is copied only if IsDate accepts it; otherwise the box
        ' keeps its current text.
        If Me.DefaultValue.ToLower = "now" Then
            _textBox.Text = Now.ToString
        ElseIf IsDate(Me.DefaultValue) Then
            _textBox.Text = Me.DefaultValue
        End If
        ' A transparent element background becomes white in the control.
        If Me.BackColor <> Color.Transparent Then
            _textBox.BackColor = Me.BackColor

        Else
            _textBox.BackColor = Color.White
        End If
        _textBox.ForeColor = Me.ForeColor
        _textBox.Enabled = Enabled
        ' A caption without its own code takes the element's code, so the Code getter still
        ' returns it.
        If _hasCaption AndAlso _caption.Code.Length = 0 Then
            _caption.Code = MyBase.Code
        End If
        ' PostParse runs after the control has been placed, unlike in the date-only box.
        MyBase.PostParse()
    End Sub
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower()

            Case "textalign"

                _textBox.TextAlign = ParseAlignment(value)

            Case "printunderline"
                Me.PrintUnderLine = ParseTrueFalse(value)
            Case "format"
                _textBox.Format = value

        End Select
    End Sub
    Public Overrides Sub Draw(canvas As Drawing.Graphics, drawMode As DrawModes)
        _caption.CodeVisible = CodeVisible

        If drawMode <> Me.DrawMode Then
            Me.DrawMode = drawMode
            LayoutComplete = False
        End If
        If Not LayoutComplete Then
            _textBox.Font = Me.ZoomFont
            _textBox.Location = Me.ZoomLocation
            _textBox.Size = Me.ZoomSize
            LayoutComplete = True
        End If


        ' The caption carries the mandatory mark and the highlight; without a caption, a separate
        ' marker is drawn when highlighted.
        If _hasCaption Then
            If Mandatory Then
                _caption.MandatoryMark = True
            Else
                _caption.MandatoryMark = False
            End If
            _caption.Draw(canvas, drawMode)

        ElseIf Me.Highlight Then
            DrawHighlightMarker(canvas)
        End If


        ' In DisplayOnly mode the text box is not painted.
        If drawMode <> DrawModes.DisplayOnly Then

            DrawTextBox(canvas, drawMode, _textBox, True, Me.ClientAreaRect)

        End If

    End Sub
    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        _caption.ZoomElement()
        _textBox.Font = Me.ZoomFont
        _textBox.Location = Me.ZoomLocation
        _textBox.Size = Me.ZoomSize
    End Sub
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        Dim hit As Boolean
        ' Only when hitOnCaption is set are the caption and then the text box tested; otherwise
        ' the result is False.
        If hitOnCaption AndAlso _hasCaption Then
            hit = _caption.HitTest(location, hitOnCaption)
        End If
        If Not hit And hitOnCaption Then
            hit = HitOnAControl(_textBox, location)
        End If
        Return hit
    End Function

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub

    Public Function Clone() As SDatetimeBox
        ' MemberwiseClone is shallow, so the copy shares this element's caption and text box
        ' objects.
        Return Me.MemberwiseClone
    End Function
End Class
