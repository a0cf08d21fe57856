''' <summary>
''' Pairs a Short ID with a display name, and ToString returns the name so list controls display it.
''' The constructor takes an Integer and narrows it to Short on assignment, so a value outside the
''' Short range throws an OverflowException.
''' </summary>
Friend Class ItemWithID
    Private _ID As Short, _Name As String
    Public Property ID() As Short
        Get
            Return (_ID)
        End Get
        Set(ByVal Value As Short)
            _ID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return (_Name)
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property


    Public Sub New(ByVal id As Integer, ByVal name As String)
        Me.ID = id
        Me.Name = name
    End Sub

    Public Overrides Function ToString() As String
        Return (_Name)
    End Function
End Class
