' Represents a page element drawn as a geometric shape that is filled with BackColor and outlined
' in ForeColor. Parse lets the base class read the common fields and then takes bordersize from
' the attributes and from child elements, which come second and so win. Draw dispatches on
' ShapeType to a private helper, and each helper fills the shape first and then strokes the border
' over it. HitTest tests a point against ClientAreaRect.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Xml

Public Class Shape
    Inherits PageElement
    Public Enum ShapeTypes
        Rectangle
        Ellipse
        Polygon
        Pie
    End Enum
    Private _ShapeType As ShapeTypes
    Private _BorderSize As Short
    Sub New(shapeType As ShapeTypes, styles As Styles)
        ' Uses the default control font and an empty category, since a shape shows no text.
        MyBase.New(Control.DefaultFont, styles, String.Empty)
        Me.ShapeType = shapeType
    End Sub
    Public Overrides Function UpperLeftCorner() As Point
        Return ZoomLocation
    End Function
    ''' <summary>
    ''' Reports an empty string, and assignments are discarded; a shape has no text value.
    ''' </summary>
    Public Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property ShapeType As ShapeTypes
        Get
            Return _ShapeType
        End Get
        Set(value As ShapeTypes)
            _ShapeType = value
        End Set
    End Property

    Public Property BorderSize As Short
        Get
            Return _BorderSize
        End Get
        Set(value As Short)
            _BorderSize = value
        End Set
    End Property

    Public Overrides Sub Parse(xNode As XmlNode)
        MyBase.Parse(xNode)

        ' Attribute names match case-insensitively, and only bordersize is read here; every other
        ' setting is left to the base Parse.
        For Each attrib As XmlAttribute In xNode.Attributes
            Dim name As String = attrib.Name.ToLower
            Select Case name
                Case "bordersize" : ParseBorderSize(attrib.Value)
            End Select
        Next
        For Each childNode As XmlNode In xNode.ChildNodes
            If childNode.NodeType = XmlNodeType.Element Then
                Dim name As String = childNode.Name.ToLower()
                Select Case name
                    Case "bordersize" : ParseBorderSize(childNode.InnerText)
                End Select
            End If
        Next
        MyBase.PostParse()
    End Sub

    Private Sub ParseAttribute(name As String, value As String)
        Dim namex As String = name.ToLower
        Select Case namex
            Case ""
        End Select
    End Sub

    ''' <summary>
    ''' Val followed by CShort rounds fractional input to even: "3.7" gives 4 and "2.5" gives 2. A
    ''' non-numeric value keeps the current size.
    ''' </summary>
    Private Sub ParseBorderSize(strValue As String)
        If IsNumeric(strValue) Then
            Me.BorderSize = CShort(Val(strValue))
        End If
    End Sub


    Public Overrides Sub Draw(canvas As Graphics, drawMode As DrawModes)
        Select Case ShapeType
            Case ShapeTypes.Rectangle : DrawRectangle(canvas)
            Case ShapeTypes.Ellipse : DrawEllipse(canvas)
            Case ShapeTypes.Polygon
            Case ShapeTypes.Pie
        End Select
    End Sub

    ''' <summary>
    ''' Only a Rectangle shape can report a hit, and every other type returns False. Both edges
    ''' count as inside, so a rectangle at X=10 with Width=20 hits for X from 10 to 30.
    ''' </summary>
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        Select Case ShapeType
            Case ShapeTypes.Rectangle
                If location.X >= ClientAreaRect.X AndAlso location.X <= ClientAreaRect.X + ClientAreaRect.Width AndAlso
                   location.Y >= ClientAreaRect.Y AndAlso location.Y <= ClientAreaRect.Y + ClientAreaRect.Height Then
                    Return True
                End If
                Return False
            Case Else
                Return False
        End Select
    End Function

    Private Sub DrawEllipse(canvas As Graphics)
        If Me.BackColor <> Color.Transparent Then
            Using brush As New SolidBrush(Me.BackColor)
                canvas.FillEllipse(brush, ClientAreaRect)
            End Using
        End If
        If Me.BorderSize > 0 Then
            ' The pen width is scaled by g_ScaleRatio, so a BorderSize of 2 at a ratio of 1.5
            ' gives a 3-pixel outline; a size of 0 draws no outline.
            Using pen As New Pen(Me.ForeColor, Me.BorderSize * g_ScaleRatio)
                canvas.DrawEllipse(pen, ClientAreaRect)
            End Using
        End If
    End Sub


    Private Sub DrawRectangle(canvas As Graphics)
        ' Filling before stroking keeps the border visible over the background; a Transparent
        ' BackColor skips the fill entirely.
        If Me.BackColor <> Color.Transparent Then
            Using brush As New SolidBrush(Me.BackColor)
                canvas.FillRectangle(brush, ClientAreaRect)
            End Using
        End If
        If Me.BorderSize > 0 Then
            Using pen As New Pen(Me.ForeColor, Me.BorderSize * g_ScaleRatio)
                canvas.DrawRectangle(pen, ClientAreaRect)
            End Using
        End If
    End Sub

    Private Sub DrawPie(canvas As Graphics)
    End Sub
    Private Sub DrawPolygon(canvas As Graphics)
    End Sub

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
    End Sub

End Class
