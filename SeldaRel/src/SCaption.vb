' Draws a caption label, with an optional smaller code label to its right and an optional red
' asterisk that marks a mandatory field. Parse sets the colon default from the element's name,
' lets a colonvisible attribute override it, and applies the result through AddColon. Draw calls
' PerformLayout, which adds or strips the trailing colon on the label text and, while the layout
' is invalid, lays out the label first. The code label is then placed after the label's laid-out
' width. Caption text, colon state and draw mode each invalidate the layout.
Imports DalviZo

Public Class SCaption
    Inherits PageElement

    Private _autoSize As Boolean = True
    Private _align As ContentAlignment
    Private _size As Size
    Private _label As SfLabel
    Private _code As SfLabel
    Private _hasColon As Boolean
    Private _colonText As String
    Private _drawMode As PageElement.DrawModes
    ''' <summary>
    ''' This is the flag PerformLayout acts on when it adds or strips the trailing colon; AddColon
    ''' and the colonvisible attribute both set it.
    ''' </summary>
    Private _colonVisible As Boolean

    Private _multipleLine As Boolean
    Private _MandatoryMark As Boolean

    Public Sub New(ByVal baseFont As Font, styles As Styles, category As String)

        MyBase.New(baseFont, styles, category)
        _autoSize = True
        _label = New SfLabel(baseFont)
        ' The code font starts at 60% of the base size scaled by g_ZoomRatio; a 10pt base with a
        ' ratio of 1 gives 6pt. PerformLayout later replaces it with 60% of ZoomFont.
        _code = New SfLabel(New Font(baseFont.Name, baseFont.Size * 0.6 * g_ZoomRatio))

        _hasColon = True
        _multipleLine = False
        _align = ContentAlignment.TopLeft
        _colonText = ":"
    End Sub

    Public ReadOnly Property HasText As Boolean
        Get
            Return _label.Text.Length > 0
        End Get
    End Property
    Public Overrides Property SSize As String
        Get
            Return MyBase.SSize
        End Get
        Set(value As String)
            MyBase.SSize = value
            ' With a fixed size, PerformLayout copies the zoomed width and height onto the label
            ' instead of letting the label size itself.
            _label.FixedHeight = True
            _label.FixedWidth = True
        End Set
    End Property
    Public Overrides Property Highlight As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set(value As Boolean)
            MyBase.Highlight = value
            _label.Highlight = value
        End Set
    End Property

    Public Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Aligment As ContentAlignment
        Get
            Return _label.Aligment
        End Get
        Set(value As ContentAlignment)

            _label.Aligment = value
            LayoutComplete = False
        End Set
    End Property

    Public Overrides Property Code As String
        Get
            Return MyBase.Code
        End Get
        Set(value As String)

            MyBase.Code = value

            If _code IsNot Nothing Then
                ' An empty code leaves the code label's previous text in place; a non-empty code
                ' also brings the colon back when colons are visible.
                If value.Length > 0 Then
                    _code.Text = value
                    If _colonVisible Then
                        _hasColon = True
                        _colonText = ":"
                    End If
                End If

            End If
        End Set
    End Property

    Public Overrides Property CodeVisible As Boolean
        Get
            ' Reports visible only when the code label is visible and also has text.
            Return _code.Visible And _code.Text.Length > 0
        End Get
        Set(value As Boolean)
            _code.Visible = value
        End Set
    End Property

    Public Property AddColon As Boolean
        Get
            Return _hasColon
        End Get
        Set(value As Boolean)


            _hasColon = value
            ' Both fields are set, but PerformLayout reads only _colonVisible, so this property is
            ' what actually adds or removes the colon.
            _colonVisible = value
            If _hasColon Then
                _colonText = ":"
            Else
                _colonText = String.Empty
            End If
            LayoutComplete = False
        End Set
    End Property
    Public ReadOnly Property CodeAreaRect As Rectangle
        Get
            If _code Is Nothing Then
                Return New Rectangle
            Else
                Return _code.ClientAreaRect
            End If
        End Get
    End Property

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)

            MyBase.Text = value

            _label.Text = value
        End Set
    End Property
    Public Overrides Function UpperLeftCorner() As Point
        Return ZoomLocation
    End Function

    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        If hitOnCaption Then
            If _label.HitTest(location) Then
                Return True
            ElseIf _code IsNot Nothing Then
                Return _code.HitTest(location)
            Else
                Return False
            End If
        End If
        Return False
    End Function

    Private Sub PerformLayout(canvas As Graphics, drawMode As PageElement.DrawModes)


        ' The colon is added to or removed from the label text itself: "Name" becomes "Name:", or
        ' "Name:" becomes "Name". Empty text is left alone. The base Text keeps the value that was
        ' assigned, while ToString returns the label text with the colon.
        If _colonVisible Then
            If Not _label.Text.EndsWith(":") And _label.Text.Length > 0 Then
                _label.Text &= ":"
                LayoutComplete = False
            End If
        Else
            If _label.Text.Length > 0 AndAlso _label.Text.EndsWith(":") Then
                _label.Text = _label.Text.Substring(0, _label.Text.Length - 1)
                LayoutComplete = False
            End If
        End If

        If Not drawMode = Me.DrawMode Then
            Me.DrawMode = drawMode
            LayoutComplete = False
        End If

        If Not LayoutComplete Then
            ' The label is laid out first because the code label's position depends on the label's
            ' final width.
            With _label
                .Location = ZoomLocation
                If .FixedWidth Then
                    .Width = ZoomWidth
                End If
                If .FixedHeight Then
                    .Height = ZoomHeight
                End If

                .Font = ZoomFont
                .PerformLayout(canvas, drawMode)
            End With

            If _code.Text.Length > 0 And _code.Visible Then
                With _code
                    ' The result is a Double rounded to Integer; label X 100, width 80 and ratio
                    ' 1.5 give 184.5, which VB rounds to the even value 184.
                    .X = _label.X + _label.Width + (3 * g_ZoomRatio)
                    .Y = _label.Y
                    Dim oldFont As Font = .Font
                    ' A new font is built on every layout, and the previous one is disposed unless
                    ' it is the same object, so only one code font stays alive.
                    .Font = New Font(ZoomFont.Name, ZoomFont.Size * 0.6)
                    If oldFont IsNot Nothing AndAlso oldFont IsNot .Font Then oldFont.Dispose()
                    .AutoSize = True
                    .PerformLayout(canvas, drawMode)
                End With
            End If


            LayoutComplete = True
        End If
    End Sub

    Public Property MandatoryMark As Boolean
        Get
            Return _MandatoryMark
        End Get
        Set(ByVal value As Boolean)
            _MandatoryMark = value
        End Set
    End Property

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
        ' The back colour is filled before the Visible check, so a hidden caption still paints its
        ' background.
        If Not BackColor = Color.Transparent Then
            Using backBrush As New SolidBrush(BackColor)
                canvas.FillRectangle(backBrush, ClientAreaRect)
            End Using
        End If
        If Visible Then
            PerformLayout(canvas, drawMode)
            ' Without AutoSize the drawing is clipped to the bounds; ResetClip at the end then
            ' clears every clip on the canvas, including one the caller set.
            If Not AutoSize Then
                canvas.SetClip(ClientAreaRect)
            End If

            If MandatoryMark Then
                ' The asterisk starts half its measured width left of the label; a width of 7.3
                ' gives Ceiling(3.65) = 4 pixels.
                Dim measurements = canvas.MeasureString("*", ZoomFont)
                Dim sPoint = New Point(_label.Location)
                sPoint.X -= Math.Ceiling(measurements.Width / 2)
                canvas.DrawString("*", ZoomFont, Brushes.Red, sPoint)
            End If

            _label.Draw(canvas, drawMode)

            If _code.Text.Length > 0 Then
                _code.Draw(canvas, drawMode)
            End If


            canvas.ResetClip()
        End If
    End Sub
    Public Overrides Function ToString() As String
        Return _label.Text
    End Function
    Public Overrides Sub Parse(xNode As Xml.XmlNode)

        ' Alignment is reset before parsing, so only an explicit attribute changes it.
        Aligment = ContentAlignment.TopLeft
        MyBase.Parse(xNode)
        ' A node named Caption, in any letter case, shows a colon by default and other nodes do
        ' not; a colonvisible attribute can override this.
        If String.Compare(xNode.Name, "Caption", True) = 0 Then
            _colonVisible = True
        Else
            _colonVisible = False
        End If
        For Each xAttr As Xml.XmlAttribute In xNode.Attributes
            ParseAttribute(xAttr.Name, xAttr.Value.ToString())
        Next

        For Each xChild As Xml.XmlNode In xNode.ChildNodes
            If xChild.NodeType = System.Xml.XmlNodeType.Element Then
                ParseAttribute(xChild.Name, xChild.InnerText)
            End If
        Next
        MyBase.PostParse()

        _label.ForeColor = ForeColor
        _label.BackColor = BackColor

        _code.ForeColor = ForeColor
        _code.BackColor = BackColor

        ' AddColon is applied after every attribute has been read, so the final colon state also
        ' invalidates the layout.
        AddColon = _colonVisible

    End Sub
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            Case "alignment", "textalign"
                _label.Aligment = ParseContentAlignment(value)
            ' Any size attribute, whatever its value, switches the caption to multi-line with
            ' AutoSize off.
            Case "size"
                _multipleLine = True
                AutoSize = False
            Case "colonvisible"
                If String.Compare(value, "False", True) = 0 Then
                    _colonVisible = False
                ElseIf String.Compare(value, "True", True) = 0 Then
                    _colonVisible = True
                Else
                    ' Values other than True or False leave the colon setting unchanged.
                    Return
                End If
        End Select

    End Sub
    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
    End Sub

    Public Overrides Sub ChangeCaption(newCaption As String)
        ' Changes only the drawn label text; the base Text keeps its previous value.
        _label.Text = newCaption
        LayoutComplete = False
    End Sub
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

    End Sub
    Public Function Clone() As SCaption
        ' MemberwiseClone is shallow, so the clone shares _label and _code with the original.
        Return DirectCast(Me.MemberwiseClone, SCaption)
    End Function
End Class
