''' <summary>
''' Holds one named field of a data group: its stored Value plus descriptive settings such as
''' category, caption, allowed answers, page, data type, and the lock, mandatory and enabled flags.
''' Every property is a plain backing-field accessor with no validation, so the constructors alone
''' set the starting state. The constructors differ on PageID and Enabled, as noted on each one.
''' </summary>
Public Class SDataElement
    Private _Category As String
    Private _Name As String
    Private _Value As String
    Private _Lock As Boolean
    Private _ElementName As String
    Private _CCode As String
    Private _Caption As String
    Private _Answers As String
    Private _PageID As Short
    Private _Mandatory As Boolean
    Private _Enabled As Boolean
    Private _SDataType As String

    ''' <summary>
    ''' Sets every field to an empty or neutral value, with PageID 0 and Enabled True. It is the
    ''' only constructor that turns Enabled on.
    ''' </summary>
    Public Sub New()
        SDataType = ""
        Category = String.Empty
        Name = String.Empty
        Value = String.Empty
        Lock = False
        ElementName = String.Empty
        CCode = String.Empty
        Caption = String.Empty
        Answers = String.Empty
        PageID = 0
        Mandatory = False
        Enabled = True
    End Sub
    ''' <summary>
    ''' Takes every setting except Enabled from its arguments, so Enabled stays at the Boolean
    ''' default False. SDataType ends up as the sDataType argument.
    ''' </summary>
    Public Sub New(ByVal category As String, ByVal name As String, ByVal value As String, ByVal lock As Boolean, ByVal ccode As String, ByVal caption As String, ByVal answers As String, ByVal elementName As String, ByVal mandatory As Boolean, ByVal pageID As Short, ByVal sDataType As String)
        Me.SDataType = ""
        Me.Category = category
        Me.Name = name
        Me.Value = value
        Me.Lock = lock
        Me.CCode = ccode
        Me.Caption = caption
        Me.Answers = answers
        Me.ElementName = elementName
        Me.Mandatory = mandatory
        Me.PageID = pageID
        Me.SDataType = sDataType
    End Sub
    ''' <summary>
    ''' PatientInfoDataGroup builds its elements with this form, passing the group name as category.
    ''' Value starts empty, PageID is -1, and Mandatory and Enabled stay False.
    ''' </summary>
    Public Sub New(ByVal category As String, ByVal name As String, ByVal caption As String, ByVal elementName As String)
        SDataType = ""
        Me.Category = category
        Me.Name = name
        Me.Value = String.Empty
        Me.Lock = False
        Me.CCode = String.Empty
        Me.Caption = caption
        Me.Answers = String.Empty
        Me.ElementName = elementName
        Mandatory = Me.Mandatory
        Me.PageID = -1
    End Sub
    ''' <summary>
    ''' The name also serves as caption and element name: ("Demo", "Age") gives Caption "Age" and
    ''' ElementName "Age". PageID is -1 and Enabled stays False.
    ''' </summary>
    Public Sub New(ByVal category As String, ByVal name As String)
        SDataType = ""
        Me.Category = category
        Me.Name = name
        Me.Value = String.Empty
        Me.Lock = False
        Me.CCode = String.Empty
        Me.Caption = name
        Me.Answers = String.Empty
        Me.ElementName = name
        Me.Mandatory = False
        Me.PageID = -1
    End Sub

    Public Property Category() As String
        Get
            Return _Category
        End Get
        Set(ByVal value As String)
            _Category = value
        End Set
    End Property
    ''' <summary>
    ''' Name is the key that PatientInfoDataGroup's GetFieldValue matches, ignoring case; Value is
    ''' what that lookup returns.
    ''' </summary>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property
    Public Property [Lock]() As Boolean
        Get
            Return _Lock
        End Get
        Set(ByVal value As Boolean)
            _Lock = value
        End Set
    End Property
    Public Property ElementName() As String
        Get
            Return _ElementName
        End Get
        Set(ByVal value As String)
            _ElementName = value
        End Set
    End Property
    Public Property CCode() As String
        Get
            Return _CCode
        End Get
        Set(ByVal value As String)
            _CCode = value
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
        End Set
    End Property
    Public Property Answers() As String
        Get
            Return _Answers
        End Get
        Set(ByVal value As String)
            _Answers = value
        End Set
    End Property
    Public Property PageID() As Short
        Get
            Return _PageID
        End Get
        Set(ByVal value As Short)
            _PageID = value
        End Set
    End Property
    Public Property Mandatory() As Boolean
        Get
            Return _Mandatory
        End Get
        Set(ByVal value As Boolean)
            _Mandatory = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As Boolean)
            _Enabled = value
        End Set
    End Property

    Public Property SDataType() As String
        Get
            Return _SDataType
        End Get
        Set(ByVal value As String)
            _SDataType = value
        End Set
    End Property
End Class
