' Draws a polyline page element whose points, pen width and dash style are read from an XML node's
' attributes and child elements. Parse reads attributes first and child elements second with the
' same keys, so for width and dash style a child element overrides an attribute. The pen size and
' points are stored both raw and zoomed: ZoomElement rebuilds the zoomed values after a scale
' change, and both Draw and HitTest work only with the zoomed points. Hit testing walks
' consecutive point pairs and measures the test point's distance to each segment.
Imports System.Xml

Public Class Lines
    Inherits PageElement
    Private _locations As Locations

    Private _lineWidth As Int16
    '2019-9-24
    Private _zoomPenSize As Integer
    '2019-10-17
    Property DashStyle As Drawing2D.DashStyle

    Public Sub New(baseFont As Font, styles As Styles)
        MyBase.New(baseFont, styles, String.Empty)
        _DashStyle = Drawing2D.DashStyle.Solid

        _locations = New Locations
        _lineWidth = 1

    End Sub
    ''' <summary>
    ''' X and Y minimums are taken independently, so the corner need not be a vertex: points (10,50)
    ''' and (30,20) give (10,20); with no points the result stays at (Int32.MaxValue,
    ''' Int32.MaxValue).
    ''' </summary>
    Public Overrides Function UpperLeftCorner() As Point
        UpperLeftCorner = New Point(Int32.MaxValue, Int32.MaxValue)
        For Each pt As Point In _locations.ZoomLocations
            If pt.X < UpperLeftCorner.X Then UpperLeftCorner.X = pt.X
            If pt.Y < UpperLeftCorner.Y Then UpperLeftCorner.Y = pt.Y
        Next
    End Function
    ''' <summary>
    ''' A line carries no text, so the getter always returns an empty string and the setter discards
    ''' its value.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal newValue As String)
        End Set
    End Property

    Public Overrides Sub Parse(xNode As XmlNode)
        ' Dash style and width are reset before parsing so a node that omits them does not keep
        ' values from an earlier parse.
        _DashStyle = Drawing2D.DashStyle.Solid
        _lineWidth = 1 '2017-12-08
        MyBase.Parse(xNode)

        For Each xAttr As XmlAttribute In xNode.Attributes
            Select Case xAttr.Name.ToLower
                Case "location", "location2"
                    Dim strLocations As String = xAttr.Value.ToString
                    ' Only a ';' or '^' after the first character sends the value to
                    ' Locations.Parse, which clears existing points; anything else is appended as
                    ' a single point.
                    If (strLocations.IndexOf(";") > 0 Or strLocations.IndexOf("^") > 0) Then
                        _locations.Parse(strLocations)
                    Else
                        _locations.AddLocation(strLocations)

                    End If
                Case "locations"
                    _locations.Parse(xAttr.Value.ToString)

                Case "linewidth", "penwidth", "pensize"
                    ParsePenSize(xAttr.Value.ToString)
                Case "dashstyle"
                    DashStyle = ParseDashType(xAttr.Value.ToString)

            End Select

        Next
        ' Child elements use the same keys as attributes and are read after them.
        For Each xnodeA As XmlNode In xNode.ChildNodes
            If xnodeA.NodeType = XmlNodeType.Element Then
                Dim wsName As String = xnodeA.Name
                Dim wsValue As String = xnodeA.InnerText
                Select Case wsName.ToLower
                    Case "location", "location2"
                        Dim strLocations As String = wsValue
                        If (strLocations.IndexOf(";") > 0 Or strLocations.IndexOf("^") > 0) Then
                            _locations.Parse(strLocations)
                        Else
                            _locations.AddLocation(strLocations)

                        End If
                    Case "locations"
                        _locations.Parse(wsValue)

                    Case "linewidth", "penwidth", "pensize"
                        ParsePenSize(wsValue)
                    Case "dashstyle"
                        DashStyle = ParseDashType(wsValue)
                End Select
            End If
        Next
        ' The zoomed pen size is the raw width times the global scale ratio, e.g. width 2 at ratio
        ' 1.5 gives 3.
        _zoomPenSize = _lineWidth * g_ScaleRatio
        MyBase.PostParse()
    End Sub

    Private Sub ParseAttribute(ByVal name As String, ByVal value As String)

        Select Case name.ToLower
            Case ""
        End Select

    End Sub

    ''' <summary>
    ''' Matching ignores case, and any unrecognised name falls back to Solid.
    ''' </summary>
    Private Function ParseDashType(StrValue As String) As Drawing2D.DashStyle
        Select Case StrValue.ToLower
            Case "dash"
                Return Drawing2D.DashStyle.Dash
            Case "dashdot"
                Return Drawing2D.DashStyle.DashDot
            Case "dashdotdot"
                Return Drawing2D.DashStyle.DashDotDot
            Case "dot"
                Return Drawing2D.DashStyle.Dot
            Case Else
                Return Drawing2D.DashStyle.Solid
        End Select
    End Function
    ''' <summary>
    ''' Non-numeric text leaves the current width unchanged; negative numbers are clamped to 0, and
    ''' fractions are rounded when stored into the Int16 field, e.g. "2.6" becomes 3.
    ''' </summary>
    Private Sub ParsePenSize(value As String)
        If IsNumeric(value) Then
            _lineWidth = Val(value)
            If (_lineWidth < 0) Then _lineWidth = 0
        End If
    End Sub

    Public Overrides Sub Draw(ByVal canvas As Graphics, ByVal drawMode As PageElement.DrawModes)
        ' A width of 0 draws nothing, while the pen itself uses the zoomed size.
        If _lineWidth >= 1 Then
            'render the line
            Using p As New Pen(ForeColor, _zoomPenSize)
                p.DashStyle = DashStyle
                Dim locations As Point() = _locations.ZoomLocations.ToArray
                ' DrawLines needs at least two points, so a single point is turned into a
                ' one-pixel diagonal: (5,5) becomes (5,5) to (6,6).
                If locations.Count = 1 Then 'draw a dot
                    ReDim Preserve locations(1)
                    locations(1) = locations(0)
                    locations(1).x += 1
                    locations(1).y += 1
                End If
                If locations.Count > 1 Then
                    canvas.DrawLines(p, locations)
                End If
            End Using
        End If
    End Sub


    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        _locations.BuildZoomLocations()
        ' The zoomed pen size is recomputed here because the scale ratio may have changed since
        ' Parse.
        _zoomPenSize = _lineWidth * g_ScaleRatio
    End Sub

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
    End Sub


    ''' <summary>
    ''' Returns True on the first segment within tolerance; with fewer than two points nothing can
    ''' be hit.
    ''' </summary>
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        HitTest = False
        Dim locations1 As Point() = _locations.ZoomLocations.ToArray
        If locations1.Count > 1 Then
            For i = 1 To locations1.Count - 1
                Dim startPoint As Point = locations1(i - 1)
                Dim endPoint As Point = locations1(i)
                If LineHit(startPoint, endPoint, location) Then
                    Return True
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' t is the projection of the test point onto the segment from start to end, so values outside
    ''' 0 to 1 fall beyond an endpoint and are rejected. The tolerance uses the raw, unzoomed width;
    ''' width 2 gives 2/2+5 = 6.
    ''' </summary>
    Private Function LineHit(startPoint As Point, endPoint As Point, testPoint As Point) As Boolean
        LineHit = False
        Dim hitTestEx As Int32
        Debug.Write(_lineWidth)
        hitTestEx = _lineWidth / 2 + 5

        Dim px As Long = startPoint.X - testPoint.X
        Dim py As Long = startPoint.Y - testPoint.Y

        Dim lineX As Long = startPoint.X - endPoint.X
        Dim lineY As Long = startPoint.Y - endPoint.Y

        Dim dotProd As Long = px * lineX + py * lineY

        Dim gLineLen = lineX * lineX + lineY * lineY

        'find the closest point on the line segment
        If (gLineLen) Then
            Dim t As Single = dotProd / gLineLen
            If (t < 0.0F Or t > 1.0F) Then
                ' Not within the line segment, consider the distance from testPoint is bigger than 2 pixel.
                Return False
            End If
        End If

        ' Perpendicular distance is the absolute cross product divided by the segment length:
        ' start (0,0), end (10,0), test (5,3) gives t = 0.5, then 30/10 = 3, which is below 6, so
        ' it is a hit.
        Dim Distance As Double = Math.Abs((startPoint.Y - endPoint.Y) * (testPoint.X - endPoint.X) - (startPoint.X - endPoint.X) * (testPoint.Y - endPoint.Y))
        Distance = Distance / Math.Sqrt(gLineLen)
        If Distance < hitTestEx Then
            Return True
        End If
    End Function
End Class
