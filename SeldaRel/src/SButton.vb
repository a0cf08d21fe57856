' Wraps a Windows Forms Button in a page element. The constructor creates the button, tags it with
' this element and adds it to the inherited Controls collection. Parse runs the base parse, then
' the text alignment from attributes or child elements, then PostParse, and finally copies the
' zoomed font, location, size, colours, enabled state and text onto the button. Draw copies the
' zoomed geometry to the button again only when the layout is invalid or the draw mode changes.
' Enabled and ReadOnly together decide whether the button can be clicked.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Imports DalviZo
Public Class SButton
    Inherits PageElement

    Private WithEvents _button As System.Windows.Forms.Button

    Public Sub New(ByVal baseFont As Font, styles As Styles)
        MyBase.New(baseFont, styles, String.Empty)
        ' Tag holds the owning element, so handlers that receive the native button can get back to
        ' this element.
        _button = New System.Windows.Forms.Button With {
            .Font = baseFont,
            .Tag = Me
        }
        Controls.Add(_button)

    End Sub
    Public Overrides Function UpperLeftCorner() As Point
        Return ZoomLocation
    End Function

    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            ' The button is clickable only when the element is enabled and not read-only;
            ' Enabled=True with ReadOnly=True leaves it disabled.
            _button.Enabled = value AndAlso Not Me.ReadOnly
        End Set
    End Property
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
            If value = True Then
                _button.Enabled = False
            Else
                ' Clearing ReadOnly restores whatever Enabled state the base holds.
                _button.Enabled = MyBase.Enabled
            End If
        End Set
    End Property
    Public Overrides Property Text As String
        Get
            ' Text is stored on the button, not in the base text field.
            Return _button.Text
        End Get
        Set(value As String)
            _button.Text = value
        End Set
    End Property
    Public Overrides Sub Parse(xNode As Xml.XmlNode)
        MyBase.Parse(xNode)

        ' Attributes and element children go through the same routine, so textalign works in
        ' either form; children are handled later and therefore override an attribute.
        For Each xAttr As Xml.XmlAttribute In xNode.Attributes
            ParseAttribute(xAttr.Name, xAttr.Value.ToString())
        Next

        For Each xChild As Xml.XmlNode In xNode.ChildNodes
            If xChild.NodeType = System.Xml.XmlNodeType.Element Then
                ParseAttribute(xChild.Name, xChild.InnerText)
            End If
        Next
        MyBase.PostParse()

        ' A blank ID gets a new GUID as its name, so unnamed buttons still get distinct Names.
        If ID.Length = 0 Then
            _button.Name = Guid.NewGuid.ToString
        Else
            _button.Name = ID
        End If

        _button.Font = ZoomFont
        _button.Location = ZoomLocation
        _button.Size = ZoomSize

        ' A transparent back colour is replaced with white on the button.
        If Not BackColor = Color.Transparent Then
            _button.BackColor = BackColor
        Else
            _button.BackColor = Color.White
        End If
        _button.ForeColor = ForeColor
        _button.Enabled = Enabled
        _button.Text = Text


    End Sub
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            Case "textalign"
                _button.TextAlign = ParseAlignment(value)
        End Select
    End Sub

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
        ' A change of draw mode forces the zoomed geometry to be copied to the button again.
        If Not drawMode = Me.DrawMode Then
            Me.DrawMode = drawMode
            LayoutComplete = False
        End If
        If Not LayoutComplete Then
            _button.Font = ZoomFont
            _button.Location = ZoomLocation
            _button.Size = ZoomSize
            LayoutComplete = True

        End If

        ' The button paints itself as a child control; this method adds only the cursor-mode
        ' outline, drawn in the fore colour.
        If drawMode = PageElement.DrawModes.Cursor Then
            Using cursorPen As New Pen(ForeColor)
                canvas.DrawRectangle(cursorPen, ClientAreaRect)
            End Using
        End If
    End Sub

    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        _button.Font = ZoomFont
        _button.Location = ZoomLocation
        _button.Size = ZoomSize
    End Sub

    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        If hitOnCaption Then
            ' Only caption hit tests look at the button area; every other hit test returns False.
            Return HitOnAControl(_button, location)
        End If
        Return False
    End Function
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

    End Sub

    Public Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property
    Public Function Clone() As SButton
        ' MemberwiseClone is shallow, so the clone shares the same _button instance.
        Return DirectCast(Me.MemberwiseClone(), SButton)
    End Function
End Class
