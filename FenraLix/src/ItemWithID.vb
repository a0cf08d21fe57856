''' <summary>
''' Pairs a 16-bit ID with a display name, and ToString returns the name so that list controls
''' holding these items show the name while code reads the ID.
''' </summary>
Public Class ItemWithID
#Region "Public Properties"
#Region "ID"
    Private _ID As Int16
    Public Property ID() As Int16
        Get
            Return _ID
        End Get
        Set(ByVal Value As Int16)
            _ID = Value
        End Set
    End Property
#End Region

#Region "Name"
    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
#End Region
#End Region

#Region "Constructors"
    Sub New(ByVal id As Integer, ByVal name As String)
        ' CShort throws an OverflowException for ids outside -32768 to 32767.
        Me.ID = CShort(id)
        Me.Name = name
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
