''' <summary>
''' Holds the ordered points of a shape as SZoomPoint objects parsed from text and applies one
''' shared offset to each of them. Points come from a single point string or from a list of points
''' split on ';', '|' or '^'. BuildZoomLocations refreshes each point's zoomed position, which
''' ZoomLocations and ZoomLocationAt then read.
''' </summary>
Public Class Locations
    Private _locations As List(Of SZoomPoint)
    Private _offset As Point
    Public Sub New()
        _locations = New List(Of SZoomPoint)
        _offset = New Point(0, 0)
    End Sub

    Public Property Offset As Point
        Get
            Return _offset
        End Get
        Set(value As Point)
            ' A new offset is pushed to every stored point, and points added later pick up the
            ' same value.
            _offset = value
            If Not _locations Is Nothing Then
                For Each loc As SZoomPoint In _locations
                    loc.Offset = value
                Next
            End If
        End Set
    End Property
    Public ReadOnly Property Count As Int16
        Get
            Return _locations.Count
        End Get
    End Property

    Public Sub Clear()
        _locations.Clear()
        ' Clear also resets the offset, while Parse empties only the point list.
        _offset = New Point(0, 0)
    End Sub
    ''' <summary>
    ''' An index at or past Count returns (0,0) instead of throwing.
    ''' </summary>
    Public Function ZoomLocationAt(index As Int16) As Point

        If index < Count Then
            Return _locations(index).ZoomLocation
        Else
            Return New Point()
        End If
    End Function
    Public ReadOnly Property ZoomLocations As List(Of Point)
        Get
            ' A new list is built on each call, so changing it does not affect the stored points.
            Dim _zoomLoc As New List(Of Point)
            For Each loc As SZoomPoint In _locations
                _zoomLoc.Add(loc.ZoomLocation)
            Next
            Return _zoomLoc
        End Get
    End Property
    Public Sub AddLocation(strLocation As String)

        Dim p As New SZoomPoint(strLocation)
        p.Offset = _offset
        _locations.Add(p)
    End Sub
    Public Sub Parse(value As String)
        'parse each valueString
        '{1441,932};{1441,1104}
        '{516,33} ;{882,1311}
        '522, 33; 881, 1310
        '810,26;428,317;119,697
        _locations.Clear()
        ' '|' and '^' are normalised to ';' so all three separators split the same way.
        If value.IndexOf("|") >= 0 Then value = value.Replace("|", ";")
        If value.IndexOf("^") >= 0 Then value = value.Replace("^", ";")
        For Each locationStr As String In value.Split(";")
            ' Pieces without a comma after the first character, such as the empty piece after a
            ' trailing ';', are skipped.
            If locationStr.IndexOf(",") > 0 Then
                Dim zp As New SZoomPoint(locationStr)
                zp.Offset = _offset
                _locations.Add(zp)
            End If
        Next
    End Sub

    Public Sub BuildZoomLocations()
        For Each loc As SZoomPoint In _locations
            loc.BuildZoomLocation()
        Next
    End Sub
End Class
