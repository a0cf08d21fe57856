''' <summary>
''' Wraps a Windows Forms control and captures its location, size and font once, at construction,
''' into zoom helper objects. ZoomElement has each helper rebuild its zoomed value, then writes
''' location, size and font back onto the control.
''' </summary>
Public Class CustomControl


    Public Sub New(ByVal control As Windows.Forms.Control)
        _control = control
        ' A zero global scale ratio is replaced by 1 before the helpers are built.
        If g_ScaleRatio = 0 Then
            g_ScaleRatio = 1
        End If
        _zoomLocation = New SZoomPoint(String.Format("{0}, {1}", control.Left, control.Top))
        _zoomSize = New SZoomSize(String.Format("{0}, {1}", control.Width, control.Height))
        _zoomFont = New SZoomFont(control.Font)
    End Sub


    Public Sub ZoomElement()
        'Zoom the control rectangle
        _zoomFont.BuildZoomFont()
        _zoomSize.BuildZoomSize()
        _zoomLocation.BuildZoomLocation()

        If Not _control Is Nothing Then
            _control.Location = _zoomLocation.ZoomLocation
            _control.Size = _zoomSize.ZoomSize
            _control.Font = _zoomFont.ZoomFont
        End If
    End Sub

    Private _zoomLocation As SeldaRel.SZoomPoint
    Private _zoomSize As SeldaRel.SZoomSize
    Private _zoomFont As SeldaRel.SZoomFont
    Private _control As Windows.Forms.Control

End Class
