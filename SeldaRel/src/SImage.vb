' Represents a page element that shows a stored image, with an optional background fill and an
' optional dashed or solid border. Parse resets the element's settings, lets the base class read
' the common fields, and releases any previously loaded image. It then reads the image settings
' from attributes and child elements and fetches the bitmap by resource ID before PostParse runs.
' Draw relies on the base class's ClientAreaRect and ZoomLocation to place the background, the
' image in the chosen layout, and the border, in that order.
Imports System.Drawing
Imports System.Xml
Imports DalviZo

Public Class SImage
    Inherits PageElement
    Public Enum EnumLayouts
        None
        Stretch
        Center
        Zoom
    End Enum
    Private _borderSize As Integer
    ''' <summary>
    ''' Selects how Draw fits the bitmap into the client area; Parse resets it to Stretch before
    ''' reading the XML.
    ''' </summary>
    Private _layoutStyle As EnumLayouts
    Private _DashStyle As System.Drawing.Drawing2D.DashStyle
    Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)
        ' Set only here, since Parse does not reset it; a later Parse keeps the previous dash
        ' style unless the XML names one.
        Me.DashStyle = Drawing2D.DashStyle.Solid
    End Sub

    Public Property DashStyle As System.Drawing.Drawing2D.DashStyle
        Get
            Return _DashStyle
        End Get
        Set(value As System.Drawing.Drawing2D.DashStyle)
            _DashStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Anchors the element at its zoom-adjusted location rather than its raw position.
    ''' </summary>
    Public Overrides Function UpperLeftCorner() As Point
        Return ZoomLocation
    End Function

    Public Property Image As Image
    Public Property ResourceID As String
    ''' <summary>
    ''' Reports an empty string, and assignments are discarded; the element's content is the Image,
    ''' not text.
    ''' </summary>
    Public Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Overrides Sub Parse(xNode As XmlNode)
        ' Resets the settings before parsing, so values from an earlier Parse do not carry over
        ' when the new XML omits them.
        Me.ResourceID = String.Empty
        _borderSize = 0
        _layoutStyle = EnumLayouts.Stretch
        MyBase.Parse(xNode)
        ' Releases the old bitmap before a new one may be loaded, so repeated parses do not hold
        ' earlier images.
        If Me.Image IsNot Nothing Then
            Me.Image.Dispose()
            Me.Image = Nothing
        End If
        For Each attrib As XmlAttribute In xNode.Attributes
            ParseAttribute(attrib.Name, attrib.Value.ToString())
        Next
        ' Child elements are read after attributes, so a child such as <layout> overrides a layout
        ' attribute of the same name.
        For Each childNode As XmlNode In xNode.ChildNodes
            If childNode.NodeType = XmlNodeType.Element Then
                ParseAttribute(childNode.Name, childNode.InnerText)
            End If
        Next
        ' An empty ResourceID, which is also the result of a numeric resourceid value, leaves
        ' Image as Nothing, and Draw then skips the picture.
        If Me.ResourceID.Length > 0 Then
            Dim mgr As New ImageResourceManager
            Me.Image = mgr.GetImage(Me.ResourceID, g_connectionString)
        End If
        MyBase.PostParse()
    End Sub
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            ' Names match case-insensitively, and unknown names are ignored; only a non-numeric
            ' resourceid is accepted.
            Case "resourceid" : If IsNumeric(value) = False Then Me.ResourceID = value
            Case "bordersize" : ParseBorderSize(value)
            Case "layout" : ParseLayoutStyle(value)
            Case "dashstyle" : Me.DashStyle = ParseDashType(value)
        End Select
    End Sub

    ''' <summary>
    ''' Any unrecognised value, including an empty one, falls back to Solid.
    ''' </summary>
    Private Function ParseDashType(StrValue As String) As Drawing2D.DashStyle
        Select Case StrValue.ToLower
            Case "dash" : Return Drawing2D.DashStyle.Dash
            Case "dashdot" : Return Drawing2D.DashStyle.DashDot
            Case "dashdotdot" : Return Drawing2D.DashStyle.DashDotDot
            Case "dot" : Return Drawing2D.DashStyle.Dot
            Case Else
                Return Drawing2D.DashStyle.Solid
        End Select
    End Function

    ''' <summary>
    ''' Any unrecognised value falls back to Stretch, which is also the default set in Parse.
    ''' </summary>
    Private Sub ParseLayoutStyle(value As String)
        Select Case value.ToLower()
            Case "center" : _layoutStyle = EnumLayouts.Center
            Case "zoom" : _layoutStyle = EnumLayouts.Zoom
            Case "none" : _layoutStyle = EnumLayouts.None
            Case Else
                _layoutStyle = EnumLayouts.Stretch
        End Select
    End Sub

    ''' <summary>
    ''' A non-numeric value leaves the border size as it was, which after Parse's reset is 0 (no
    ''' border).
    ''' </summary>
    Private Sub ParseBorderSize(strValue As String)
        If IsNumeric(strValue) Then
            _borderSize = Integer.Parse(strValue)
        End If
    End Sub


    Public Overrides Sub Draw(canvas As Graphics, drawMode As DrawModes)
        MyBase.Draw(canvas, drawMode)
        If Me.BackColor <> Color.Transparent Then
            Using br As New SolidBrush(Me.BackColor)
                canvas.FillRectangle(br, ClientAreaRect)
            End Using
        End If
        ' Drawing is skipped when the client area has no width or height.
        If (Me.Image IsNot Nothing) And ClientAreaRect.Width > 0 And ClientAreaRect.Height > 0 Then
            Select Case _layoutStyle
                Case EnumLayouts.Center
                    Dim rect As New Rectangle(0, 0, Image.Width, Image.Height)
                    ' Center keeps the bitmap at its natural size: a 200x100 area with a 50x40
                    ' image at ZoomLocation (10,20) gives X=85 and Y=50.
                    rect.X = CInt((ClientAreaRect.Width - rect.Width) / 2 + ZoomLocation.X)
                    rect.Y = CInt((ClientAreaRect.Height - rect.Height) / 2 + ZoomLocation.Y)
                    canvas.DrawImage(Me.Image, rect)
                Case EnumLayouts.Stretch
                    canvas.DrawImage(Me.Image, ClientAreaRect)
                Case EnumLayouts.Zoom
                    ' Zoom scales by the smaller ratio to keep the aspect ratio: a 200x100 area
                    ' with a 400x100 image gives min(0.5,1.0)=0.5, so the image is drawn at 200x50
                    ' and Y is offset by 25.
                    Dim ratio As Single = CSng(Math.Min((ClientAreaRect.Width / Image.Width), (ClientAreaRect.Height / Me.Image.Height)))
                    Dim rect As New Rectangle(0, 0, CInt(Me.Image.Width * ratio), CInt(Me.Image.Height * ratio))
                    rect.X = CInt((ClientAreaRect.Width - rect.Width) / 2 + ZoomLocation.X)
                    rect.Y = CInt((ClientAreaRect.Height - rect.Height) / 2 + ZoomLocation.Y)
                    canvas.DrawImage(Me.Image, rect)
                Case Else : canvas.DrawImage(Me.Image, ZoomLocation.X, ZoomLocation.Y)
            End Select
        End If
        If _borderSize > 0 Then
            ' The border width follows the zoom, so a border of 2 at g_ZoomRatio 1.5 gives a
            ' 3-pixel pen; it is drawn after the image so it stays on top.
            Dim pn As New Pen(ForeColor, _borderSize * g_ZoomRatio)
            pn.DashStyle = Me.DashStyle
            canvas.DrawRectangle(pn, ClientAreaRect)
            pn.Dispose()
        End If
    End Sub



    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

    End Sub
End Class
