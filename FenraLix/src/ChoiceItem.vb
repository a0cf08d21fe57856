' A caption/key pair with an optional position and an attached CheckBox, used as an element of
' ChoiceItemCollection. The TypeConverter attribute makes designers and property grids show it
' through ChoiceItemConverter as one "key: caption" line that can be expanded. Constructors that
' take no key reuse the caption as the key. Constructors that take no position leave Location at
' Point.Empty.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<TypeConverter(GetType(ChoiceItemConverter))> Public Class ChoiceItem
#Region "Fields"
    Private _Caption As String
    Private _Key As Object
    Private _Location As Point
#End Region

#Region "Properties"
    <Category("Required")> Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Set(ByVal Value As String)
            _Caption = Value
        End Set
    End Property
    ''' <summary>
    ''' Key is typed Object, but every constructor stores a String. The parameterless one stores
    ''' String.Empty rather than Nothing, so Key.ToString in the converter works on a default-made
    ''' item.
    ''' </summary>
    <Category("Required")> Public Property Key() As Object
        Get
            Return _Key
        End Get
        Set(ByVal Value As Object)
            _Key = Value
        End Set
    End Property
    Public Property Location() As Point
        Get
            Return _Location
        End Get
        Set(ByVal value As Point)
            _Location = value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        _Caption = String.Empty
        _Key = String.Empty
        _Location = Point.Empty
    End Sub
    Sub New(ByVal caption As String)
        _Caption = caption
        _Key = caption
        _Location = Point.Empty
    End Sub
    Sub New(ByVal caption As String, ByVal key As String)
        _Caption = caption
        _Key = key
        _Location = Point.Empty
    End Sub

    Sub New(ByVal caption As String, ByVal key As String, location As Point)
        _Caption = caption
        _Key = key
        _Location = Point.Empty
        _Location = location
    End Sub
    Sub New(ByVal caption As String, location As Point)
        _Caption = caption
        _Key = caption
        _Location = Point.Empty
        _Location = location
    End Sub

    ''' <summary>
    ''' The separate x and y become one Point. For example, x = 10 and y = 20 give Location {X=10,
    ''' Y=20}.
    ''' </summary>
    Sub New(ByVal caption As String, ByVal key As String, x As Integer, y As Integer)
        _Caption = caption
        _Key = key
        _Location = Point.Empty
        _Location = New Point(x, y)
    End Sub
    Sub New(ByVal caption As String, x As Integer, y As Integer)
        _Caption = caption
        _Key = caption
        _Location = Point.Empty
        _Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' List controls and other callers that use ToString show only the caption, not the key.
    ''' </summary>
    Overrides Function ToString() As String
        Return _Caption
    End Function
#End Region

    ''' <summary>
    ''' No constructor sets this, so it stays Nothing until a caller assigns a CheckBox.
    ''' </summary>
    Public Property CheckBox As CheckBox

End Class
