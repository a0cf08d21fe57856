''' <summary>
''' The properties of the open form (group "FormProperties"): ids, names, institution and signature.
''' Values are kept through SetValue, since Clear removes the elements.
''' </summary>
Public Class FormInfoDataGroup
    Inherits SDataGroup

    ''' <summary>
    ''' A Nothing or empty xml skips LoadXML, so the group starts with only what the base
    ''' constructor sets.
    ''' </summary>
    Public Sub New(ByVal xml As String)
        MyBase.New("FormProperties", "Form Properties")
        Me.Embed = False
        If xml IsNot Nothing AndAlso xml.Length > 0 Then LoadXML(xml)
    End Sub

    ''' <summary>
    ''' Each integer id is stored as its decimal text and read back through GetInteger, so a stored
    ''' text that is not numeric reads as 0 instead of raising an error.
    ''' </summary>
    Public Property CaseID() As Integer
        Get
            Return GetInteger("CaseID")
        End Get
        Set(ByVal value As Integer)
            Me.SetValue("CaseID", value.ToString())
        End Set
    End Property
    Public Property PatientID() As Integer
        Get
            Return GetInteger("PatientID")
        End Get
        Set(ByVal value As Integer)
            Me.SetValue("PatientID", value.ToString())
        End Set
    End Property
    Public Property FormID() As Integer
        Get
            Return GetInteger("FormID")
        End Get
        Set(ByVal value As Integer)
            Me.SetValue("FormID", value.ToString())
        End Set
    End Property
    Public Property SignatureUserID() As Integer
        Get
            Return GetInteger("SignatureUserID")
        End Get
        Set(ByVal value As Integer)
            Me.SetValue("SignatureUserID", value.ToString())
        End Set
    End Property
    ''' <summary>
    ''' The text is read through GetInteger and then narrowed with CShort. The setter only writes
    ''' Short values, but loaded XML holding a number outside the Short range, such as 40000, makes
    ''' CShort throw an OverflowException.
    ''' </summary>
    Public Property FormTypeID() As Short
        Get
            Return CShort(GetInteger("FormTypeID"))
        End Get
        Set(ByVal value As Short)
            Me.SetValue("FormTypeID", value.ToString())
        End Set
    End Property
    Public Property InstitutionID() As Short
        Get
            Return CShort(GetInteger("InstitutionID"))
        End Get
        Set(ByVal value As Short)
            Me.SetValue("InstitutionID", value.ToString())
        End Set
    End Property
    ''' <summary>
    ''' The string properties store and return the text as it is, with no conversion or trimming.
    ''' </summary>
    Public Property FormTypeName() As String
        Get
            Return Me.GetValue("FormTypeName")
        End Get
        Set(ByVal value As String)
            Me.SetValue("FormTypeName", value)
        End Set
    End Property
    Public Property FormName() As String
        Get
            Return Me.GetValue("FormName")
        End Get
        Set(ByVal value As String)
            Me.SetValue("FormName", value)
        End Set
    End Property
    Public Property InstitutionAbbrev() As String
        Get
            Return Me.GetValue("InstitutionAbbrev")
        End Get
        Set(ByVal value As String)
            Me.SetValue("InstitutionAbbrev", value)
        End Set
    End Property
    Public Property InstitutionName() As String
        Get
            Return Me.GetValue("InstitutionName")
        End Get
        Set(ByVal value As String)
            Me.SetValue("InstitutionName", value)
        End Set
    End Property
    Public Property SignatureTime() As String
        Get
            Return Me.GetValue("SignatureTime")
        End Get
        Set(ByVal value As String)
            Me.SetValue("SignatureTime", value)
        End Set
    End Property
    Public Property SignatureUserName() As String
        Get
            Return Me.GetValue("SignatureUserName")
        End Get
        Set(ByVal value As String)
            Me.SetValue("SignatureUserName", value)
        End Set
    End Property
    ''' <summary>
    ''' The setter writes value.ToString(), which is "True" or "False". The getter is True only when
    ''' the stored text equals Boolean.TrueString, so any other stored text reads as False.
    ''' </summary>
    Public Property FormReadOnly() As Boolean
        Get
            Return Me.GetValue("FormReadOnly") = Boolean.TrueString
        End Get
        Set(ByVal value As Boolean)
            Me.SetValue("FormReadOnly", value.ToString())
        End Set
    End Property
    Public Property FormLocked() As Boolean
        Get
            Return Me.GetValue("FormLocked") = Boolean.TrueString
        End Get
        Set(ByVal value As Boolean)
            Me.SetValue("FormLocked", value.ToString())
        End Set
    End Property

    ''' <summary>
    ''' IsNumeric decides whether the text converts. "12" gives 12, while "abc" gives 0. "12.6"
    ''' passes IsNumeric and CInt rounds it to 13. "3000000000" also passes IsNumeric, but CInt
    ''' throws an OverflowException because it is beyond the Integer range.
    ''' </summary>
    Private Function GetInteger(ByVal fieldName As String) As Integer
        Dim value = Me.GetValue(fieldName)
        If IsNumeric(value) Then Return CInt(value)
        Return 0
    End Function
End Class
