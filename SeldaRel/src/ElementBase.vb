''' <summary>
''' Holds the position, size, text, font and colours of an element that is drawn rather than hosted
''' as a control, and tracks whether its layout is still valid. Setters for X, Y, Width, Height,
''' Location, Size, Font and Text clear the layout flag only when the new value differs. ForeColor,
''' BackColor and Enabled never clear it. Derived classes read the flag through LayoutComplete,
''' recompute their layout when it is false, and then set it back to true. Dispose only records that
''' it has run.
''' </summary>
Public Class ElementBase
    Implements IDisposable

    ''' <summary>
    ''' False after any real change to geometry, font or text; only derived code sets it back to
    ''' true through LayoutComplete.
    ''' </summary>
    Private _layoutComplete As Boolean
    Private _text As String = String.Empty
    Private _foreColor As Color = Color.Black
    Private _x As Integer
    Private _y As Integer
    Private _height As Integer
    Private _width As Integer
    ''' <summary>
    ''' Starts as the Windows Forms default control font, so the first comparison in the Font setter
    ''' has a non-null font to compare against.
    ''' </summary>
    Private _font As Font = Control.DefaultFont

    Public Overridable Property Enabled As Boolean
    Public Overridable Property ForeColor As Color
        Get
            Return _foreColor
        End Get
        Set(value As Color)
            _foreColor = value
        End Set
    End Property
    Public Overridable Property Font As Font
        Get
            Return _font
        End Get
        Set(value As Font)
            ' Font.Equals compares by value, so assigning a separately built but equal font keeps
            ' the layout valid; value must not be Nothing, because the call is made on it.
            If Not value.Equals(_font) Then
                _layoutComplete = False
                _font = value
            End If
        End Set
    End Property
    Public Property X As Integer
        Get
            Return _x
        End Get
        Set(value As Integer)
            If _x <> value Then
                _layoutComplete = False
                _x = value
            End If
        End Set
    End Property
    Public Property Y As Integer
        Get
            Return _y
        End Get
        Set(value As Integer)
            If _y <> value Then
                _layoutComplete = False
                _y = value
            End If
        End Set
    End Property
    Public Property Width As Integer
        Get
            Return _width
        End Get
        Set(value As Integer)
            If _width <> value Then
                _width = value
                _layoutComplete = False
            End If
        End Set
    End Property
    Public Property Height As Integer
        Get
            Return _height
        End Get
        Set(value As Integer)
            If _height <> value Then
                _layoutComplete = False
                _height = value
            End If
        End Set
    End Property
    Public Property Location As Point
        Get
            Return New Point(_x, _y)
        End Get
        Set(value As Point)
            ' Both coordinates are written together, so a move from (10,5) to (10,8) clears the
            ' flag once and also keeps X.
            If _x <> value.X Or _y <> value.Y Then
                _layoutComplete = False
                _x = value.X
                _y = value.Y
            End If
        End Set
    End Property
    Public Property Size As Size
        Get
            Return New Size(_width, _height)
        End Get
        Set(value As Size)
            If _width <> value.Width Or _height <> value.Height Then
                _layoutComplete = False
                _width = value.Width
                _height = value.Height
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gives the element's bounds in the same coordinates as X and Y, without any zoom applied.
    ''' </summary>
    Public ReadOnly Property ClientAreaRectangle As Rectangle
        Get
            Return New Rectangle(_x, _y, _width, _height)
        End Get
    End Property
    Public Overridable Property BackColor As Color
    Public Overridable Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so assigning
            ' Nothing to empty text leaves the layout valid.
            If _text <> value Then
                _text = value
                _layoutComplete = False
            End If
        End Set
    End Property

    Friend ReadOnly Property ClientAreaRect
        Get
            Return New Rectangle(_x, _y, _width, _height)
        End Get
    End Property
    Protected Property LayoutComplete As Boolean
        Get
            Return _layoutComplete
        End Get
        Set(value As Boolean)
            _layoutComplete = value
        End Set
    End Property
    ''' <summary>
    ''' Both edges count as inside, so an element at X=10 with Width=20 accepts X values from 10 to
    ''' 30. An element with zero width or height never reports a hit.
    ''' </summary>
    Public Overridable Function HitTest(location As Point) As Boolean
        If _width > 0 And _height > 0 Then
            If location.X >= _x AndAlso location.X <= _x + _width AndAlso
            location.Y >= _y AndAlso location.Y <= _y + _height Then
                Return True
            End If
        End If
        Return False
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are released here; the call only marks the instance as disposed, and repeat
        ' calls change nothing.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region
End Class
