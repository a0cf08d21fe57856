' Models a page size as a paper type plus an orientation and turns it into pixel dimensions.
' UnzoomedSize looks up a fixed portrait width and height for each named type, or uses CustomSize
' for Custom, and swaps the two for landscape. Size then multiplies that result by a zoom ratio.
' The constructors only set type and orientation, and CustomSize is read only when PaperType is
' Custom.
Imports System.Drawing
Imports System.Math

Public Class PaperSize

    Enum PaperOrientations
        Portrait = 0
        Landscape = 1
    End Enum

    Enum PaperTypes
        Letter = 0
        Legal = 1
        A4 = 2
        B4 = 3
        Custom = 4
    End Enum

    Private _PaperType As PaperTypes
    Private _Orientation As PaperOrientations
    ''' <summary>
    ''' Read only by the Custom case of UnzoomedSize; after the other constructors it stays a zero
    ''' Size.
    ''' </summary>
    Private _customSize As Size

    Public Sub New()

        'set defaults
        PaperType = PaperTypes.Letter
        Orientation = PaperOrientations.Portrait

    End Sub

    ''' <summary>
    ''' Assigns the Letter default first and then overwrites it, so the type passed in always wins
    ''' while orientation stays Portrait.
    ''' </summary>
    Public Sub New(newPaperType As PaperTypes)

        'set defaults
        PaperType = PaperTypes.Letter
        Orientation = PaperOrientations.Portrait

        PaperType = newPaperType

    End Sub

    ''' <summary>
    ''' Builds a Custom page from portrait dimensions. Orientation still defaults to Portrait, so
    ''' setting Landscape later swaps width and height.
    ''' </summary>
    Public Sub New(width As Integer, height As Integer)

        'set defaults
        PaperType = PaperTypes.Letter
        Orientation = PaperOrientations.Portrait

        PaperType = PaperTypes.Custom
        _customSize = New Size(width, height)

    End Sub

    Public Property PaperType As PaperTypes
        Get
            Return _PaperType
        End Get
        Set
            _PaperType = Value

        End Set
    End Property

    Public Property Orientation As PaperOrientations
        Get
            Return _Orientation
        End Get
        Set
            _Orientation = Value

        End Set
    End Property

    Public Property CustomSize As Size
        Get
            Return _customSize
        End Get
        Set(value As Size)
            _customSize = value
        End Set
    End Property

    ''' <summary>
    ''' Each dimension is scaled and then rounded by CInt, which rounds halves to even. For example,
    ''' A4 landscape (1123 x 794) at 1.5 gives 1684.5, which becomes 1684, and 1191.
    ''' </summary>
    Function Size(zoomRatio As Single) As Size

        ' returns the size in pixels, with current zoom ratio applied

        Dim s = UnzoomedSize
        Return New Size(CInt(s.Width * zoomRatio), CInt(s.Height * zoomRatio))

    End Function

    ReadOnly Property UnzoomedSize As Size
        Get

            ' returns the size in pixels, with 100% zoom

            'Source  http://msdn.microsoft.com/en-US/library/windows/desktop/dd378431(v=VS.85).aspx

            Dim nResultWidth As Integer
            Dim nResultHeight As Integer

            ' The table holds only portrait dimensions, and orientation is applied afterwards. A
            ' PaperType value outside the enum matches no case and leaves both dimensions at zero.
            Select Case PaperType
                Case PaperTypes.Letter
                    nResultWidth = 816
                    nResultHeight = 1056
                Case PaperTypes.Legal
                    nResultWidth = 816
                    nResultHeight = 1344
                Case PaperTypes.A4
                    nResultWidth = 794
                    nResultHeight = 1123
                Case PaperTypes.B4
                    nResultWidth = 941
                    nResultHeight = 1335
                Case PaperTypes.Custom
                    nResultWidth = _customSize.Width
                    nResultHeight = _customSize.Height
            End Select

            ' Landscape swaps the looked-up values, so Letter becomes 1056 wide by 816 high.
            If Orientation = PaperOrientations.Portrait Then   'portrait
                UnzoomedSize = New Size(nResultWidth, nResultHeight)
            Else
                UnzoomedSize = New Size(nResultHeight, nResultWidth)
            End If

        End Get
    End Property

End Class
