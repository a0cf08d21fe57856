Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Holds one patient's demographic fields as named elements of an SDataGroup and reads them back
''' through a masking layer. The constructor registers the element list. Setters store raw values
''' with SetValue. Getters read through GetFieldValue and, unless CanViewPatientIdentifier is True,
''' star out, blank or cut identifying fields to a year. GetValue sends the masked field names to
''' those getters and every other name to the raw lookup, so a read by name is masked the same way
''' as a property read. SecurePID turns the group's XML into an encrypted Base64 token, and
''' BuildFullName builds a display name from name parts.
''' </summary>
Public Class PatientInfoDataGroup
    Inherits SDataGroup
    ''' <summary>
    ''' False until set, so a new instance masks every identifying field until a caller turns access
    ''' on.
    ''' </summary>
    Private _CanViewPatientIdentifier As Boolean
    Public Sub New()
        MyBase.New("PatientDemographics", "Patient Demographics")
        ' Each element takes the group name as its category and repeats its key as its element
        ' name. GetFieldValue finds elements by these names, ignoring case, so a name changed here
        ' must also change in the matching property and GetValue case.
        _elements.Add(New SDataElement(Me.GroupName, "PatientID", "Patient ID", "PatientID"))
        _elements.Add(New SDataElement(Me.GroupName, "LastName", "Last Name", "LastName"))
        _elements.Add(New SDataElement(Me.GroupName, "FirstName", "First Name", "FirstName"))
        _elements.Add(New SDataElement(Me.GroupName, "MiddleName", "Middle Name", "MiddleName"))
        _elements.Add(New SDataElement(Me.GroupName, "FullName", "Patient Name", "FullName"))
        _elements.Add(New SDataElement(Me.GroupName, "Sex", "Sex", "Sex"))
        _elements.Add(New SDataElement(Me.GroupName, "BirthDate", "Birth Date", "BirthDate"))
        _elements.Add(New SDataElement(Me.GroupName, "Street", "Street", "Street"))
        _elements.Add(New SDataElement(Me.GroupName, "City", "City", "City"))
        _elements.Add(New SDataElement(Me.GroupName, "Province", "Province", "Province"))
        _elements.Add(New SDataElement(Me.GroupName, "Country", "Country", "Country"))
        _elements.Add(New SDataElement(Me.GroupName, "PostalCode", "Postal Code", "PostalCode"))
        _elements.Add(New SDataElement(Me.GroupName, "Street2", "", "Street2"))
        _elements.Add(New SDataElement(Me.GroupName, "HomePhone", "Home Phone", "HomePhone"))
        _elements.Add(New SDataElement(Me.GroupName, "WorkPhone", "Work Phone", "WorkPhone"))
        _elements.Add(New SDataElement(Me.GroupName, "EMail", "E-Mail", "EMail"))
        _elements.Add(New SDataElement(Me.GroupName, "NextOfKin", "Next Of Kin", "NextOfKin"))
        _elements.Add(New SDataElement(Me.GroupName, "ContactPhone", "Contact Phone", "ContactPhone"))
        _elements.Add(New SDataElement(Me.GroupName, "DeceasedDate", "Deceased Date", "DeceasedDate"))
        _elements.Add(New SDataElement(Me.GroupName, "Identifier", "Identifier", "Identifier"))
        _elements.Add(New SDataElement(Me.GroupName, "GUID", "GUID", "GUID"))
        _elements.Add(New SDataElement(Me.GroupName, "FileNo", "FileNo", "FileNo"))
        _elements.Add(New SDataElement(Me.GroupName, "PatientAbbrev", "PatientAbbrev", "PatientAbbrev"))
        _elements.Add(New SDataElement(Me.GroupName, "Ethnicity", "Ethnicity", "Ethnicity"))
        Me.Embed = False
    End Sub

    Public Property CanViewPatientIdentifier() As Boolean
        Get
            Return _CanViewPatientIdentifier
        End Get
        Set(ByVal value As Boolean)
            _CanViewPatientIdentifier = value
        End Set
    End Property

    Public Property PatientID() As Integer
        Get
            ' IsNumeric guards CInt: "" or "abc" gives 0 and "12.6" rounds to 13. A numeric string
            ' beyond Integer range still passes IsNumeric, so CInt throws OverflowException for
            ' it. PatientID is never masked and has no GetValue case, so a read by name returns
            ' the raw text.
            Dim sPatientId = GetFieldValue("PatientID")
            If (IsNumeric(sPatientId)) Then
                Return CInt(sPatientId)
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Me.SetValue("PatientID", value.ToString())
        End Set
    End Property
    Public Property LastName() As String
        Get
            Dim lname = GetFieldValue("LastName")
            ' A name is starred only when something is stored, so an empty last name stays empty
            ' and missing can be told from hidden. Masking applies only on reads: passing a read
            ' value back to the setter would store "***" in place of the real name.
            If (Not _CanViewPatientIdentifier And lname.Length > 0) Then
                lname = "***"
            End If
            Return lname

        End Get
        Set(ByVal value As String)
            Me.SetValue("LastName", value)
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Dim Fname = GetFieldValue("FirstName")
            If (Not _CanViewPatientIdentifier And Fname.Length > 0) Then
                Fname = "***"
            End If
            Return Fname
        End Get
        Set(ByVal value As String)
            Me.SetValue("FirstName", value)
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Dim MName = GetFieldValue("MiddleName")
            ' Unlike the other name parts, the middle name is blanked, not starred, whether or not
            ' it holds text.
            If (Not _CanViewPatientIdentifier) Then MName = String.Empty
            Return MName
        End Get
        Set(ByVal value As String)
            Me.SetValue("MiddleName", value)
        End Set
    End Property
    Public Property FullName() As String
        Get
            Dim fullName_ = GetFieldValue("FullName")
            ' FullName is its own stored element, not derived from LastName and FirstName here, so
            ' it is masked on its own.
            If (Not _CanViewPatientIdentifier And fullName_.Length > 0) Then
                fullName_ = "***"
            End If
            Return fullName_
        End Get
        Set(ByVal value As String)
            Me.SetValue("FullName", value)
        End Set
    End Property
    Public Property Sex() As String
        Get
            ' Sex is never masked. Through GetValue it falls to Case Else, which reads the raw
            ' element; City, Province, Country and PostalCode work the same way.
            Return Me.GetValue("Sex")
        End Get
        Set(ByVal value As String)
            Me.SetValue("Sex", value)
        End Set
    End Property
    Public Property BirthDate() As String
        Get
            Dim birthDt = GetFieldValue("BirthDate")
            ' Without access, a date that IsDate accepts is cut to its year: "1985-03-14" becomes
            ' "1985" through the Integer-to-String conversion. AndAlso keeps CDate from running on
            ' text IsDate rejects, and such text is returned as stored. Both checks use the
            ' current culture.
            If (Not _CanViewPatientIdentifier AndAlso IsDate(birthDt)) Then
                birthDt = CDate(birthDt).Year
            End If
            Return birthDt
        End Get
        Set(ByVal value As String)
            Me.SetValue("BirthDate", value)
        End Set
    End Property
    Public Property Street() As String
        Get
            Dim street_ = GetFieldValue("Street")
            ' The address lines, phones, e-mail, next of kin and identifier are blanked outright
            ' without access, whether empty or not.
            If (Not _CanViewPatientIdentifier) Then street_ = String.Empty
            Return street_
        End Get
        Set(ByVal value As String)
            Me.SetValue("Street", value)
        End Set
    End Property
    Public Property City() As String
        Get
            Return Me.GetValue("City")
        End Get
        Set(ByVal value As String)
            Me.SetValue("City", value)
        End Set
    End Property
    Public Property Province() As String
        Get
            Return Me.GetValue("Province")
        End Get
        Set(ByVal value As String)
            Me.SetValue("Province", value)
        End Set
    End Property
    Public Property Country() As String
        Get
            Return Me.GetValue("Country")
        End Get
        Set(ByVal value As String)
            Me.SetValue("Country", value)
        End Set
    End Property
    Public Property PostalCode() As String
        Get
            Return Me.GetValue("PostalCode")
        End Get
        Set(ByVal value As String)
            Me.SetValue("PostalCode", value)
        End Set
    End Property
    Public Property Street2() As String
        Get
            Dim street2_ = GetFieldValue("Street2")
            If (Not _CanViewPatientIdentifier) Then street2_ = String.Empty
            Return street2_
        End Get
        Set(ByVal value As String)
            Me.SetValue("Street2", value)
        End Set
    End Property
    Public Property HomePhone() As String
        Get
            Dim homePhone_ = GetFieldValue("HomePhone")
            If (Not _CanViewPatientIdentifier) Then homePhone_ = String.Empty
            Return homePhone_
        End Get
        Set(ByVal value As String)
            Me.SetValue("HomePhone", value)
        End Set
    End Property
    Public Property WorkPhone() As String
        Get
            Dim workPhone_ = GetFieldValue("WorkPhone")
            If (Not _CanViewPatientIdentifier) Then workPhone_ = String.Empty
            Return workPhone_
        End Get
        Set(ByVal value As String)
            Me.SetValue("WorkPhone", value)
        End Set
    End Property
    Public Property Email() As String
        Get
            ' The lookup ignores case, so "Email" here matches the element registered as "EMail".
            Dim email_ = GetFieldValue("Email")
            If (Not _CanViewPatientIdentifier) Then email_ = String.Empty
            Return email_
        End Get
        Set(ByVal value As String)
            Me.SetValue("EMail", value)
        End Set
    End Property
    Public Property NextOfKin() As String
        Get
            Dim nextOfKin_ = GetFieldValue("NextOfKin")
            If (Not _CanViewPatientIdentifier) Then nextOfKin_ = String.Empty
            Return nextOfKin_
        End Get
        Set(ByVal value As String)
            Me.SetValue("NextOfKin", value)
        End Set
    End Property
    Public Property ContactPhone() As String
        Get
            Dim contactPhone_ = GetFieldValue("ContactPhone")
            If (Not _CanViewPatientIdentifier) Then contactPhone_ = String.Empty
            Return contactPhone_
        End Get
        Set(ByVal value As String)
            Me.SetValue("ContactPhone", value)
        End Set
    End Property
    Public Property DeceasedDate() As String
        Get
            Dim deceasedDate_ = GetFieldValue("DeceasedDate")
            ' Same year-only reduction as BirthDate: only text that IsDate accepts is shortened
            ' when access is off.
            If (Not _CanViewPatientIdentifier AndAlso IsDate(deceasedDate_)) Then
                deceasedDate_ = CDate(deceasedDate_).Year
            End If
            Return deceasedDate_
        End Get
        Set(ByVal value As String)
            Me.SetValue("DeceasedDate", value)
        End Set
    End Property
    Public Property Identifier() As String
        Get
            Dim identifier_ = GetFieldValue("Identifier")
            If (Not _CanViewPatientIdentifier) Then identifier_ = String.Empty
            Return identifier_
        End Get
        Set(ByVal value As String)
            Me.SetValue("Identifier", value)
        End Set
    End Property

    Public Property GUID() As String
        Get
            ' GUID, FileNo, PatientAbbrev and Ethnicity are never masked; GetValue reaches them
            ' through its Case Else.
            Return Me.GetValue("GUID")
        End Get
        Set(ByVal value As String)
            Me.SetValue("GUID", value)
        End Set
    End Property

    Public Property FileNo() As String
        Get
            Return Me.GetValue("FileNo")
        End Get
        Set(ByVal value As String)
            Me.SetValue("FileNo", value)
        End Set
    End Property

    Public Property PatientAbbrev() As String
        Get
            Return Me.GetValue("PatientAbbrev")
        End Get
        Set(ByVal value As String)
            Me.SetValue("PatientAbbrev", value)
        End Set
    End Property
    Public Property Ethnicity() As String
        Get
            Return Me.GetValue("Ethnicity")
        End Get
        Set(ByVal value As String)
            Me.SetValue("Ethnicity", value)
        End Set
    End Property

    Friend Function SecurePID() As String
        ' An ID of 0 or below gives an empty token, and a missing or non-numeric ID also reads as
        ' 0 here. Otherwise the whole group's XML, as ToXML produces it, is encrypted with a fixed
        ' passphrase.
        If Me.PatientID > 0 Then
            Dim _pid As String = String.Empty
            Return Encrypt(Me.ToXML(), "PATIENT_TOKEN_PASSPHRASE_PLACEHOLDER")
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Overrides the base lookup so that reads by name keep the masking. The fourteen listed names
    ''' go to their masking getters, and any other name goes straight to GetFieldValue. Those
    ''' getters must keep calling GetFieldValue, not GetValue, because GetValue calls them back and
    ''' the two would recurse without end. fieldName must not be Nothing, since ToLower is called on
    ''' it.
    ''' </summary>
    Public Overrides Function GetValue(ByVal fieldName As String) As String
        Select Case fieldName.ToLower
            Case "lastname"
                Return Me.LastName
            Case "firstname"
                Return Me.FirstName
            Case "middlename"
                Return Me.MiddleName
            Case "fullname"
                Return Me.FullName
            Case "birthdate"
                Return Me.BirthDate
            Case "street"
                Return Me.Street
            Case "street2"
                Return Me.Street2
            Case "homephone"
                Return Me.HomePhone
            Case "workphone"
                Return Me.WorkPhone
            Case "email"
                Return Me.Email
            Case "nextofkin"
                Return Me.NextOfKin
            Case "contactphone"
                Return Me.ContactPhone
            Case "deceaseddate"
                Return Me.DeceasedDate
            Case "identifier"
                Return Me.Identifier
            Case Else
                ' The original casing is passed on; GetFieldValue compares without regard to case
                ' anyway.
                Return Me.GetFieldValue(fieldName)
        End Select
    End Function
    Private Function Encrypt(ByVal plainText As String, ByVal secretKey As String) As String
        Dim output As String = Nothing
        Using ms As New MemoryStream()
            Dim alg As RijndaelManaged = getAlgorithm(secretKey)

            ' encrypt the plain-text
            Using cs As New CryptoStream(ms, alg.CreateEncryptor(), CryptoStreamMode.Write)
                ' The text is encoded as UTF-16 (Encoding.Unicode), two bytes per character,
                ' before PKCS7 pads it to whole 16-byte blocks. For example, 10 characters give 20
                ' bytes, which become 32 bytes of ciphertext and 44 Base64 characters.
                Dim plainBytes() As Byte = Encoding.Unicode.GetBytes(plainText)
                cs.Write(plainBytes, 0, plainBytes.Length)
                ' FlushFinalBlock writes the padded last block. ms.ToArray must come after it, or
                ' the end of the ciphertext would be missing from the output.
                cs.FlushFinalBlock()

                ' need to convert to Base64 to get a text output
                output = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
        Return output
    End Function

    ''' <summary>
    ''' The passphrase and salt are fixed, so each call derives the same key and IV, and equal input
    ''' text gives an equal token.
    ''' </summary>
    Private Function getAlgorithm(ByVal secretKey As String) As RijndaelManaged
        Dim rdb As New Rfc2898DeriveBytes(secretKey, Encoding.Unicode.GetBytes(("PATIENT_TOKEN_SALT_PLACEHOLDER")))
        Dim alg As New RijndaelManaged()
        alg.KeySize = 256 ' bit
        ' BlockSize keeps its 128-bit default, so the IV takes the first 16 derived bytes and the
        ' key the next 32. The IV is drawn before the key, and swapping these two lines would
        ' change every token produced. The "/" is floating-point division, and its result is
        ' converted to Integer for GetBytes.
        alg.IV = rdb.GetBytes(alg.BlockSize / 8) ' byte
        alg.Key = rdb.GetBytes(alg.KeySize / 8)
        alg.Padding = PaddingMode.PKCS7
        Return alg
    End Function

    ''' <summary>
    ''' When all three parts are ASCII, the result is "Last, First Middle": ("Smith", "John",
    ''' "Paul") gives "Smith, John Paul" and ("Smith", "", "") gives "Smith". If any part has a
    ''' character above 127, the parts are joined with no separators: ("Müller", "Anna", "") gives
    ''' "MüllerAnna". All three arguments must be non-Nothing, since their Length is read, and And
    ''' evaluates all three checks.
    ''' </summary>
    Public Shared Function BuildFullName(ByVal lastName As String, ByVal firstName As String, ByVal middleName As String) As String
        Dim fullName = String.Empty
        If (IsLatinString(lastName) And IsLatinString(firstName) And IsLatinString(middleName)) Then
            fullName = lastName
            If (firstName.Length > 0 Or middleName.Length > 0) Then
                ' The comma is added only after a last name, so ("", "John", "") gives just
                ' "John".
                If (fullName.Length > 0) Then
                    fullName = fullName & ", "
                End If
                If (firstName.Length > 0) Then
                    fullName = fullName & firstName
                End If
                If (middleName.Length > 0) Then
                    fullName = fullName & " " & middleName
                End If

            End If
        Else
            fullName = String.Format("{0}{1}{2}", lastName, firstName, middleName)
        End If
        Return fullName
    End Function

    Private Shared Function IsLatinString(str As String) As Boolean
        ' Only the 0–127 range counts, so an accented letter such as é (233) returns False. An
        ' empty string returns True, so empty parts never force plain joining.
        If (str.Length > 0) Then
            Dim ch = str.ToCharArray()
            For i = 0 To ch.Length - 1
                If AscW(ch(i)) > 127 Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function
    Public Function Clone() As PatientInfoDataGroup
        ' The copy is made by a round trip through ToXML and LoadXML into a new instance. This
        ' method does not copy the access flag, so the clone starts masked; set
        ' CanViewPatientIdentifier on it if unmasked reads are needed.
        Dim clone_ = New PatientInfoDataGroup()
        clone_.LoadXML(ToXML())
        Return clone_
    End Function

    Private Function IsAsianCulture() As Boolean
        Dim cultureInfo = Thread.CurrentThread.CurrentCulture
        If (cultureInfo.Name.StartsWith("zh-")) Then
            Return True
        ElseIf (cultureInfo.Name.StartsWith("ja-")) Then
            Return True
        ElseIf (cultureInfo.Name.StartsWith("ko-")) Then
            Return True
        End If

        Return False
    End Function

    Private Function GetFieldValue(fieldName As String) As String
        ' Scans the elements in order, ignoring case, and returns the Value of the first element
        ' whose Name matches. An empty name or no match gives an empty string. It never masks,
        ' which is why both the masking getters and GetValue's default case rely on it.
        Dim value = String.Empty
        If (fieldName.Length > 0) Then
            For i = 0 To Me._elements.Count - 1
                If (String.Compare(fieldName, Me._elements(i).Name, True) = 0) Then
                    value = Me._elements(i).Value
                    Exit For
                End If
            Next
        End If
        Return value
    End Function
End Class
