''' <summary>
''' Date entry element that pairs a DateBox control with an optional caption. Parse restores
''' defaults and reads XML attributes and children. It then places the control at the zoomed
''' position and fills it from the default value. Draw and ZoomElement keep the control's font,
''' location and size in step with zoom and draw mode. Value hands out the typed text as yyyy-MM-dd,
''' and WriteData sends that form on with the category and field name.
''' </summary>
Public Class SDateBox
    Inherits PageElement


    Private ReadOnly _caption As SCaption
    Private ReadOnly _textBox As DateBox
    ''' <summary>
    ''' Set when Parse meets a caption or label child. It makes Code return the caption's code and
    ''' makes Draw paint the caption instead of a highlight marker.
    ''' </summary>
    Private _hasCaption As Boolean
    ''' <summary>
    ''' Parse resets this to True before any printunderline setting is read.
    ''' </summary>
    Private _PrintUnderLine As Boolean

    Public Sub New(font As Font, styles As Styles, category As String)
        MyBase.New(font, styles, category)
        Me.PrintUnderLine = True
        ' Input is limited to 12 characters.
        _textBox = New DateBox(font) With {
            .MaxLength = 12
        }
        Me.Controls.Add(_textBox)

        _caption = New SCaption(font, styles, String.Empty)
    End Sub

    Public Property PrintUnderLine As Boolean
        Get
            Return _PrintUnderLine
        End Get
        Set(value As Boolean)
            _PrintUnderLine = value
        End Set
    End Property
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
        ' The caption's corner becomes the reference point whenever the caption has text.
        If _caption.HasText Then
            Return _caption.ZoomLocation
        Else
            Return Me.ZoomLocation
        End If
    End Function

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
            ' Text is stored as given; it is only reformatted when read.
            _textBox.Text = value
        End Set
        Get
            Dim val As String = String.Empty
            ' Text that IsDate accepts under the current culture comes back as yyyy-MM-dd. Any
            ' other text reads as an empty string, even though HasValue is True for it.
            If _textBox.Text.Length > 0 AndAlso IsDate(_textBox.Text) Then
                val = CDate(_textBox.Text).ToString("yyyy-MM-dd")
            End If
            Return val
        End Get
    End Property

    Public Overrides ReadOnly Property Caption As String
        Get
            Return _caption.Text
        End Get
    End Property


    Public Overrides Property Code As String
        Get
            ' The setter below writes both codes, so they agree until Parse gives the caption a
            ' code of its own.
            If _hasCaption Then
                Return _caption.Code
            Else
                Return MyBase.Code
            End If
        End Get
        Set(value As String)
            MyBase.Code = value
            _caption.Code = value
        End Set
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
            MyBase.ReadOnly = value
            ' A read-only box is forced enabled so its text shows as read-only rather than
            ' disabled. Clearing ReadOnly leaves Enabled as it is.
            If value Then
                _textBox.Enabled = True
            End If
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
        ' Sends the reformatted Value, not the raw text, so text that is not a date is written as
        ' empty.
        xb.Update(Me.CategoryName, Me.DataFieldName, Me.Value, Me.DataLock, Me.Enabled)
    End Sub

    Public Overrides Function GetElementValue() As String
        Return Me.Value
    End Function

    Public Overrides Sub Parse(xNode As System.Xml.XmlNode)



        ' Defaults are restored before the base parse and the settings below, so parsing again
        ' starts fresh and any setting can override them.
        _caption.Clear()
        _hasCaption = False
        _textBox.Format = _textBox.DEFAULT_FORMAT
        Me.PrintUnderLine = True
        _textBox.TextAlign = HorizontalAlignment.Center
        MyBase.Parse(xNode)

        Dim attr As System.Xml.XmlAttribute
        For Each attr In xNode.Attributes
            ParseAttribute(attr.Name, attr.Value.ToString)
        Next
        For Each nd As System.Xml.XmlNode In xNode.ChildNodes
            ' Caption and label children both feed the same caption; every other child is read as
            ' a setting by its name.
            If nd.Name.ToLower = "caption" Or nd.Name.ToLower = "label" Then
                _caption.Parse(nd)
                _hasCaption = True
            Else
                ParseAttribute(nd.Name, nd.InnerText)
            End If
        Next

        MyBase.PostParse()


        ' The control is placed after PostParse, using the zoomed font, location and size.
        _textBox.Name = Me.ID
        _textBox.Font = Me.ZoomFont
        _textBox.Location = Me.ZoomLocation
        _textBox.Size = Me.ZoomSize
        ' The keywords today, yesterday and tomorrow, in any case, become that day in the current
        ' culture's text form, including a midnight time. Any other default is copied unchanged.
        Select Case Me.DefaultValue.ToLower
            Case "today"
                _textBox.Text = Today.ToString
            Case "yesterday"
                _textBox.Text = Today.AddDays(-1).ToString
            Case "tomorrow"
                _textBox.Text = Today.AddDays(1).ToString
            Case Else
                _textBox.Text = Me.DefaultValue
        End Select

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
    End Sub
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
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
        ' Font, location and size are only reapplied after a draw-mode change has marked the
        ' layout stale.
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

    Public Function Clone() As SDateBox
        ' MemberwiseClone is shallow, so the copy shares this element's caption and text box
        ' objects.
        Return Me.MemberwiseClone
    End Function
End Class
