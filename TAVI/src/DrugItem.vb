''' <summary>
''' Holds one medication entry as seven plain strings: class, name, dosage, units, start date, stop
''' date and stop reason. No parsing or validation is done, so dates and dosages stay as the caller
''' typed them. The two constructors only copy their arguments into the matching properties, and
''' each property simply reads or writes its backing field.
''' </summary>
Public Class DrugItem

    ''' <summary>
    ''' Leaves StopDate and StopReason at their empty-string defaults, so this overload suits a drug
    ''' that is still being taken.
    ''' </summary>
    Public Sub New(drugClass As String, drug As String, dos As String, units As String, startDate As String)
        Me.DrugClass = drugClass
        Me.DrugName = drug
        Me.Dosage = dos
        Me.Units = units
        Me.StartDate = startDate
    End Sub

    Public Sub New(drugClass As String, drug As String, dos As String, units As String, startDate As String, stopDate As String, stopReason As String)
        Me.DrugClass = drugClass
        Me.DrugName = drug
        Me.Dosage = dos
        Me.Units = units
        Me.StartDate = startDate
        Me.StopDate = stopDate
        Me.StopReason = stopReason
    End Sub

    ''' <summary>
    ''' Every backing field starts as an empty string rather than Nothing, so readers can test
    ''' Length without a null check unless a caller assigns Nothing.
    ''' </summary>
    Private _DrugClass As String = ""
    Public Property DrugClass() As String
        Get
            Return Me._DrugClass
        End Get
        Set(Value As String)
            Me._DrugClass = Value
        End Set
    End Property

    Private _DrugName As String = ""
    Public Property DrugName() As String
        Get
            Return Me._DrugName
        End Get
        Set(Value As String)
            Me._DrugName = Value
        End Set
    End Property

    Private _Dosage As String = ""
    Public Property Dosage() As String
        Get
            Return Me._Dosage
        End Get
        Set(Value As String)
            Me._Dosage = Value
        End Set
    End Property

    Private _Units As String = ""
    Public Property Units() As String
        Get
            Return Me._Units
        End Get
        Set(Value As String)
            Me._Units = Value
        End Set
    End Property

    Private _StartDate As String = ""
    Public Property StartDate() As String
        Get
            Return Me._StartDate
        End Get
        Set(Value As String)
            Me._StartDate = Value
        End Set
    End Property

    Private _StopDate As String = ""
    Public Property StopDate() As String
        Get
            Return Me._StopDate
        End Get
        Set(Value As String)
            Me._StopDate = Value
        End Set
    End Property

    Private _StopReason As String = ""
    Public Property StopReason() As String
        Get
            Return Me._StopReason
        End Get
        Set(Value As String)
            Me._StopReason = Value
        End Set
    End Property
End Class
