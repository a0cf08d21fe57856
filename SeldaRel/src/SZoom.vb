''' <summary>
''' Pairs a base font, point or size with a zoomed copy derived from the shared g_ScaleRatio and
''' g_ZoomRatio values. Callers set or parse the base value, and each class recomputes its zoom
''' value from it. Base values come from strings: font text for SZoomFont, and "a, b" pairs for the
''' point and size classes. The zoom values are rebuilt only when the base is set or a Build method
''' is called, so a change to the ratios takes effect only after the next rebuild.
''' </summary>
Public Class SZoomFont
    'to contain the original font information and zoom font information

    Private _font As Font
    Private _zoomFont As Font

    Public Sub New()
        MyBase.new()

        Dim f As Font = Control.DefaultFont
        _font = New Font(f.Name, f.Size, f.Style)
        ' The zoom font is a plain copy of the original and skips BuildZoomFont, so it ignores the
        ' ratios until a rebuild.
        _zoomFont = _font.Clone()
    End Sub

    Public Sub New(ByVal strFont As String)
        On Error Resume Next

        Dim fnt As Font = Control.DefaultFont

        If strFont.Length > 0 Then
            Dim fs As New FontConverter()
            ' If conversion fails, fnt keeps Control.DefaultFont, so a bad string gives the
            ' default font rather than Nothing.
            fnt = CType(fs.ConvertFromString(strFont), Font)
        End If

        If Not fnt Is Nothing Then
            _font = fnt
        Else
            _font = Control.DefaultFont
        End If

        BuildZoomFont()

    End Sub

    Public Sub New(ByVal baseFont As Font)
        If baseFont Is Nothing Then
            _font = Control.DefaultFont
        Else
            _font = baseFont
        End If

        BuildZoomFont()
    End Sub

    Public Property OriginalFont() As Font
        Get
            Return _font
        End Get
        Set(ByVal value As Font)
            _font = value
            BuildZoomFont()
        End Set
    End Property

    Public ReadOnly Property ZoomFont() As Font
        Get
            Return _zoomFont
        End Get
    End Property

    Public Sub BuildZoomFont()

        Dim style As FontStyle = FontStyle.Regular
        Dim fontName As String
        Dim fontSize As Single

        ' Only when both tests pass is a new font built, scaled by g_ZoomRatio; otherwise the zoom
        ' font is the same object as _font.
        If g_ScaleRatio > 0 And g_ZoomRatio <> 1 Then

            If Not _font Is Nothing Then
                ' get the font style
                If _font.Bold Then style = FontStyle.Bold
                ' FontStyle members are separate bit flags, so adding them gives the same result
                ' as combining them with Or.
                If _font.Italic Then style += FontStyle.Italic
                If _font.Underline Then style += FontStyle.Underline
                If _font.Strikeout Then style += FontStyle.Strikeout

                ' get the font name
                fontName = _font.Name
                fontSize = _font.Size
            Else
                fontName = Control.DefaultFont.FontFamily.ToString
                fontSize = 8.25F
            End If

            ' Example: a 10pt bold italic font with g_ZoomRatio 1.5 becomes a 15pt bold italic
            ' font.
            _zoomFont = New Font(fontName, fontSize * g_ZoomRatio, style)
        Else
            _zoomFont = _font
        End If

    End Sub

    Public Sub Parse(ByVal strFont As String)
        On Error Resume Next

        Dim fnt As Font = Control.DefaultFont

        If strFont.Length > 0 Then
            Dim fontString As String
            fontString = strFont

            ' Only text before the first "^" is converted, so "Arial, 9pt^x" yields "Arial, 9pt";
            ' a string that starts with "^" is passed whole.
            If strFont.IndexOf("^") > 0 Then
                Dim fonts() As String
                fonts = strFont.Split(CChar("^"))
                fontString = fonts(0)
            End If

            Dim fs As New FontConverter()
            fnt = CType(fs.ConvertFromString(fontString), Font)
        End If

        If Not fnt Is Nothing Then
            ' Going through the property rebuilds the zoom font; an empty or unconvertible string
            ' leaves fnt as the default font, which then replaces the original.
            OriginalFont = fnt
        End If

    End Sub

End Class

Public Class SZoomPoint

    Private _x As Integer
    Private _y As Integer

    Private _offset As Point

    Private _zoomX As Integer
    Private _zoomY As Integer

    Private _hasValue As Boolean

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal value As String)
        MyBase.New()
        Parse(value)
    End Sub

    Public ReadOnly Property HasValue()
        Get
            Return _hasValue
        End Get
    End Property

    Public Property Offset() As Point
        Get
            Return _offset
        End Get
        Set(ByVal value As Point)
            _offset = value
            BuildZoomLocation()
        End Set
    End Property

    Public Property BaseLeft() As Integer
        Get
            Return _x
        End Get
        Set(ByVal value As Integer)
            ' The rebuild runs only when the value changes, so after the ratio changes a caller
            ' must call BuildZoomLocation to refresh the zoom location.
            If _x <> value Then
                _x = value
                BuildZoomLocation()
            End If
        End Set
    End Property

    Public Property BaseTop() As Integer
        Get
            Return _y
        End Get
        Set(ByVal value As Integer)
            If _y <> value Then
                _y = value
                BuildZoomLocation()
            End If
        End Set
    End Property

    Public ReadOnly Property ZoomX() As Integer
        Get
            Return _zoomX
        End Get
    End Property

    Public ReadOnly Property ZoomY() As Integer
        Get
            Return _zoomY
        End Get
    End Property

    'locations
    Public Property BaseLocation() As Point
        Get
            Return New Point(_x, _y)
        End Get
        Set(value As Point)
            _x = value.X
            _y = value.Y
            BuildZoomLocation()
        End Set
    End Property

    Public ReadOnly Property ZoomLocation() As Point
        Get
            Return New Point(_zoomX, _zoomY)
        End Get
    End Property

    ''' <summary>
    ''' Resets only the base coordinates and the flag; the offset and the last zoom values stay as
    ''' they were.
    ''' </summary>
    Public Sub Clear()
        _x = 0
        _y = 0
        _hasValue = False
    End Sub

    Public Sub Parse(ByVal value As String)

        ' Needs a comma after the first character; extra comma-separated parts are ignored.
        If value.IndexOf(",") > 0 Then
            ' The flag is set even when the two parts then fail the numeric test.
            _hasValue = True
            Dim pts() As String
            pts = value.Split(","c)

            If IsNumeric(pts(0)) And IsNumeric(pts(1)) Then
                BaseLeft = Val(pts(0))
                BaseTop = Val(pts(1))

                ' Called directly because the setters skip the rebuild when the parsed value
                ' equals the current one.
                BuildZoomLocation()
            End If
        End If
    End Sub

    Public Sub BuildZoomLocation()
        ' Example: _x 10, g_ScaleRatio 1.5 and offset X 4 give a zoom X of 19, stored as an
        ' Integer.
        _zoomX = _x * g_ScaleRatio + _offset.X
        _zoomY = _y * g_ScaleRatio + _offset.Y
    End Sub

    Public Overrides Function ToString() As String
        ' Produces the "x, y" form that Parse reads back.
        Return String.Format("{0}, {1}", BaseLeft, BaseTop)
    End Function

End Class

Public Class SZoomSize

    Private _width As Integer
    Private _height As Integer

    Private _zoomWidth As Integer
    Private _zoomHeight As Integer
    Private _hasValue As Boolean

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal value As String)
        MyBase.New()
        Parse(value)
    End Sub

    Public ReadOnly Property HasValue()
        Get
            Return _hasValue
        End Get
    End Property

    Public Property BaseWidth() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            If _width <> value Then
                _width = value
                ' This setter scales by g_ZoomRatio, and only when the width changes.
                _zoomWidth = value * g_ZoomRatio
            End If
        End Set
    End Property

    Public Property BaseHeight() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            If _height <> value Then
                _height = value
                _zoomHeight = value * g_ZoomRatio
            End If
        End Set
    End Property

    Public Property ZoomWidth() As Integer
        Get
            Return _zoomWidth
        End Get
        Set(ByVal value As Integer)
            ' A value written here lasts until the next base width change or BuildZoomSize call.
            _zoomWidth = value
        End Set
    End Property

    Public Property ZoomHeight() As Integer
        Get
            Return _zoomHeight
        End Get
        Set(ByVal value As Integer)
            _zoomHeight = value
        End Set
    End Property

    Public Property BaseSize() As Size
        Get
            Return New Size(_width, _height)
        End Get
        Set(ByVal value As Size)
            _width = value.Width
            _height = value.Height
            ' Sets both sides and then rebuilds even when the size is unchanged.
            BuildZoomSize()
        End Set
    End Property

    Public ReadOnly Property ZoomSize() As Size
        Get
            Return New Size(_zoomWidth, _zoomHeight)
        End Get
    End Property

    Public Sub Clear()
        _width = 0
        _height = 0
        _hasValue = False
    End Sub

    Public Sub Parse(ByVal value As String)

        If value.IndexOf(",") > 0 Then
            _hasValue = True

            Dim pts() As String
            pts = value.Split(","c)

            If IsNumeric(pts(0)) And IsNumeric(pts(1)) Then
                BaseWidth = Val(pts(0))
                ' Parse relies on these setters alone, so a parsed value equal to the current one
                ' leaves the zoom size unchanged.
                BaseHeight = Val(pts(1))
            End If
        End If
    End Sub

    Public Sub BuildZoomSize()
        ' Scales by g_ScaleRatio with no offset, for example 200 by 1.25 gives 250.
        _zoomWidth = _width * g_ScaleRatio
        _zoomHeight = _height * g_ScaleRatio
    End Sub

End Class
