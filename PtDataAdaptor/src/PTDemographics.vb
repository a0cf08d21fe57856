' Holds one patient's demographic record in memory and moves it to and from SQL Server through
' stored procedures. Most property setters normalize their input, store it in a private field,
' mirror it into the PatientInfoDataGroup held in _dg, and raise _dataChanged only when the value
' really differs. PIDString exposes that group as XML. A record enters the object through
' AddNewPatient or OpenPatient, which both call Clear first and end with _dataChanged False. It
' leaves through AddOrUpdatePatient, which writes only when a setter has flagged a change. Shared
' search methods map a file number, code name, identifier, case, form or name to patient IDs, and
' errors inside their Try blocks go to CSErrorHandler.Show instead of being rethrown, so callers
' get default results.
Imports System.Data.SqlClient
Imports CSEncrypt = PtDataAdaptor.Encryption
Imports CSError

Public Class PTDemographics
    Const SALTKEY As String = "vVe7+sSEc/GYEtStd8wAwsug49Uod9lLQDqWyRcB1uiJNSYrtnZL+JH+DJtHrfVDGX0MOlvbl0SY6PEjxSwUlKwswLXMEL/5CLw7eny+vr/zpMXYovASW9qEWRDdliUvQ4S0jPZDUJTcOPyYOY7Nf9nb8nst65sZ3FKTsvnNfLalS08d531D5hJElwC6DEU+D0CewvLq/b/7j8yENR+mWX77sWkzjDPMxomllCOC8/qdRSyheZqIboBIc6emCvbe"

    ''' <summary>
    ''' Second copy of the patient values, keyed by property name. Setters push into it with
    ''' SetValue, Clear empties it, and PIDString reads or loads it as XML. Several setters pass the
    ''' raw argument here rather than the normalized field value, so the two copies can differ in
    ''' case and spacing.
    ''' </summary>
    Private _dg As DalviZo.PatientInfoDataGroup
    ''' <summary>
    ''' Clear does not reset this field. It changes only through PatientID, which OpenPatient and a
    ''' successful insert in AddOrUpdatePatient both assign.
    ''' </summary>
    Private _patientID As Integer
    Private _lastName As String
    Private _identifier As String
    Private _fileNo As String
    Private _firstName As String
    Private _middleName As String
    Private _fullName As String
    Private _patientAbbrev As String
    Private _GUID As String
    Private _sex As String
    Private _birthDate As String
    Private _street As String
    Private _city As String
    Private _province As String
    Private _country As String
    Private _postalCode As String
    Private _homePhone As String
    Private _workPhone As String
    Private _cellPhone As String
    Private _email As String
    Private _nextOfKin As String
    Private _contactPhone As String
    Private _deceasedDate As String
    ''' <summary>
    ''' Raised by setters when a value really changes. AddOrUpdatePatient skips the database
    ''' entirely while it is False, and AddNewPatient and OpenPatient reset it after filling the
    ''' object.
    ''' </summary>
    Private _dataChanged As Boolean

    ''' <summary>
    ''' Only the data group is created here. The string fields stay Nothing until Clear runs, so
    ''' BirthDate, DeceasedDate, BuildAddressLine2 callers and AddOrUpdatePatient, which read
    ''' .Length on them, rely on AddNewPatient or OpenPatient having been called first.
    ''' </summary>
    Public Sub New()
        _dg = New DalviZo.PatientInfoDataGroup
    End Sub
    ''' <summary>
    ''' Unlike the other editable properties, this does not set _dataChanged, so assigning only an
    ''' ID does not make AddOrUpdatePatient save. Its value also chooses insert (0 or less) or
    ''' update there.
    ''' </summary>
    Public Property PatientID As Integer
        Get
            Return _patientID
        End Get
        Set(value As Integer)
            _patientID = value
            _dg.SetValue("PatientID", value)
        End Set
    End Property
    Public Property LastName As String
        Get
            Return _lastName
        End Get
        Set(value As String)
            ' Nothing becomes an empty string, so after this setter runs the field holds text,
            ' never Nothing.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            ' The comparison ignores case and is made against the uppercased, trimmed form.
            ' Setting "abc " when the field holds "ABC" therefore changes nothing and leaves _dg
            ' and _dataChanged alone.
            If String.Compare(_lastName, v, True) <> 0 Then
                _lastName = v
                ' The data group receives the argument as passed, not v. After setting " abc", the
                ' field holds "ABC" while the data group holds " abc".
                _dg.SetValue("LastName", value)
                _dataChanged = True
            End If

        End Set
    End Property
    Public Property Identifier As String
        Get
            Return _identifier
        End Get
        Set(value As String)
            ' Uppercased and trimmed like the names. AddOrUpdatePatient sends it only when it is
            ' longer than one character, and derives @IdentifierKey from this normalized form only
            ' when it is longer than nine.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_identifier, v, True) <> 0 Then
                _identifier = v
                _dg.SetValue("Identifier", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property FileNo As String
        Get
            Return _fileNo
        End Get
        Set(value As String)
            ' No normalization here: the argument, including Nothing, is stored as is. A change of
            ' letter case alone ("ab12" to "AB12") compares equal and is ignored.
            If String.Compare(_fileNo, value, True) <> 0 Then
                _fileNo = value
                _dg.SetValue("FileNo", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property FirstName As String
        Get
            Return _firstName
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_firstName, v, True) <> 0 Then
                _firstName = v
                _dg.SetValue("FirstName", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property MiddleName As String
        Get
            Return _middleName
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_middleName, v, True) <> 0 Then
                _middleName = v
                _dg.SetValue("MiddleName", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property FullName As String
        Get
            Return _fullName
        End Get
        Set(value As String)
            ' Stored exactly as given. Only a change beyond letter case counts as a change.
            If String.Compare(_fullName, value, True) <> 0 Then
                _fullName = value
                _dg.SetValue("FullName", value)
                _dataChanged = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Patient's code name.
    ''' </summary>
    ''' <returns></returns>
    Public Property PatientAbbrev As String
        Get
            Return _patientAbbrev
        End Get
        Set(value As String)
            ' Uppercased and trimmed before the comparison, so the field always holds the code
            ' name in uppercase.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_patientAbbrev, v, True) <> 0 Then
                _patientAbbrev = v
                _dg.SetValue("PatientAbbrev", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property GUID As String
        Get
            Return Me._GUID
        End Get
        Set(value As String)
            ' Assigned unconditionally and without setting _dataChanged. AddNewPatient and
            ' OpenPatient use it to install a fresh System.Guid string when none exists, and going
            ' through the property also mirrors it into the data group.
            Me._GUID = value
            _dg.SetValue("GUID", value)
        End Set
    End Property
    Public Property Sex As String
        Get
            Return _sex
        End Get
        Set(value As String)
            ' Only the first character is kept, uppercased: "female" becomes "F" and "m" becomes
            ' "M", so the field holds at most one character.
            Dim v As String = ""
            If value IsNot Nothing Then
                If value.Length <= 1 Then
                    v = value.ToUpper.Trim
                Else
                    v = value.Substring(0, 1).ToUpper
                End If
            End If
            If String.Compare(_sex, v, True) <> 0 Then
                _sex = v
                ' The data group gets the full argument with trailing spaces removed ("female"
                ' stays "female"). Nothing is turned into an empty string first so TrimEnd cannot
                ' fail.
                _dg.SetValue("Sex", If(value, String.Empty).TrimEnd)
                _dataChanged = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Date in ISO yyyy-MM-dd format as string.
    ''' </summary>
    ''' <returns></returns>
    Public Property BirthDate As String
        Get
            Return _birthDate
        End Get
        Set(value As String)
            ' IsDate accepts any string the current culture can parse. The stored text is whatever
            ' DateString produces for that value, not the input text.
            If IsDate(value) Then
                Dim d As Date = value
                ' An empty field counts any valid date as a change. Otherwise the two dates are
                ' compared in whole days, so a time-of-day difference on the same day is not a
                ' change.
                If _birthDate.Length = 0 Then
                    _birthDate = DateString(value)
                    _dataChanged = True
                Else
                    If DateDiff(DateInterval.Day, d, CDate(_birthDate)) <> 0 Then
                        _birthDate = DateString(value)
                        _dataChanged = True
                    End If
                End If
            Else
                ' Any unparseable input, including Nothing or an empty string, clears a stored
                ' date and flags the change.
                If _birthDate.Length > 0 Then
                    _birthDate = String.Empty
                    _dataChanged = True
                End If
            End If
            ' Unlike most setters, the data group always receives the formatted field value, even
            ' when nothing changed.
            _dg.SetValue("BirthDate", _birthDate)
        End Set
    End Property
    Public Property Street As String
        Get
            Return _street
        End Get
        Set(value As String)
            ' Address parts are uppercased and trimmed. AddOrUpdatePatient turns an empty result
            ' into a database NULL.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_street, v, True) <> 0 Then
                _street = v
                _dg.SetValue("Street", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property City As String
        Get
            Return _city
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_city, v, True) <> 0 Then
                _city = v
                _dg.SetValue("City", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property Province As String
        Get
            Return _province
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_province, v, True) <> 0 Then
                _province = v
                _dg.SetValue("Province", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property Country As String
        Get
            Return _country
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_country, v, True) <> 0 Then
                _country = v
                _dg.SetValue("Country", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property PostalCode As String
        Get
            Return _postalCode
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_postalCode, v, True) <> 0 Then
                _postalCode = v
                _dg.SetValue("PostalCode", value)
                _dataChanged = True
            End If
        End Set

    End Property
    ''' <summary>
    ''' The format is "city, province postalcode"
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property AddressLine2 As String
        Get
            ' Delegates to the shared BuildAddressLine2 with the normalized City, Province and
            ' PostalCode fields.
            Return BuildAddressLine2(City, Province, PostalCode)
        End Get
    End Property
    Public Property HomePhone As String
        Get
            Return _homePhone
        End Get
        Set(value As String)
            ' Phone numbers are kept exactly as given, without trimming or uppercasing. Only
            ' Nothing is replaced by an empty string.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value
            End If
            If String.Compare(_homePhone, v, True) <> 0 Then
                _homePhone = v
                _dg.SetValue("HomePhone", value)
                _dataChanged = True
            End If

        End Set
    End Property
    Public Property WorkPhone As String
        Get
            Return _workPhone
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value
            End If
            If String.Compare(_workPhone, v, True) <> 0 Then
                _workPhone = v
                _dg.SetValue("WorkPhone", value)
                _dataChanged = True
            End If
        End Set

    End Property
    Public Property CellPhone As String
        Get
            Return _cellPhone
        End Get
        Set(value As String)
            ' Kept as given, like HomePhone. OpenPatient fills this field directly rather than
            ' through this setter.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value
            End If
            If String.Compare(_cellPhone, v, True) <> 0 Then
                _cellPhone = v
                _dg.SetValue("CellPhone", value)
                _dataChanged = True
            End If
        End Set
    End Property

    Public Property Email As String
        Get
            Return _email
        End Get
        Set(value As String)
            ' Trimmed but not uppercased. The comparison still ignores case, so a change in letter
            ' case alone is not recorded.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.Trim
            End If
            If String.Compare(_email, v, True) <> 0 Then
                _email = v
                _dg.SetValue("Email", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property NextOfKin As String
        Get
            Return _nextOfKin
        End Get
        Set(value As String)
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.ToUpper.Trim
            End If
            If String.Compare(_nextOfKin, v, True) <> 0 Then
                _nextOfKin = v
                _dg.SetValue("NextOfKin", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property ContactPhone As String
        Get
            Return _contactPhone
        End Get
        Set(value As String)
            ' Trimmed only, with the same case-insensitive change test.
            Dim v As String = ""
            If value IsNot Nothing Then
                v = value.Trim
            End If
            If String.Compare(_contactPhone, v, True) <> 0 Then
                _contactPhone = v
                _dg.SetValue("ContactPhone", value)
                _dataChanged = True
            End If
        End Set
    End Property
    Public Property DeceasedDate As String
        Get
            Return _deceasedDate
        End Get
        Set(value As String)
            ' Same parsing, whole-day comparison and clearing rules as BirthDate. The data group
            ' always receives the formatted field value.
            If IsDate(value) Then
                Dim d As Date = value
                If _deceasedDate.Length = 0 Then
                    _deceasedDate = DateString(value)
                    _dataChanged = True
                Else
                    If DateDiff(DateInterval.Day, d, CDate(_deceasedDate)) <> 0 Then
                        _deceasedDate = DateString(value)
                        _dataChanged = True
                    End If
                End If
            Else
                If _deceasedDate.Length > 0 Then
                    _deceasedDate = String.Empty
                    _dataChanged = True
                End If
            End If
            _dg.SetValue("DeceasedDate", _deceasedDate)
        End Set
    End Property
    ''' <summary>
    ''' Formats by the current thread culture. Culture names starting with "zh-" get year, unpadded
    ''' month and two-digit day joined with Chinese unit characters; all others get a two-digit day,
    ''' abbreviated month name and four-digit year joined by hyphens.
    ''' </summary>
    Private Function DateString(ByVal d As DateTime) As String
        Dim ds As String
        ' The result must parse again with CDate in the same culture, because the date setters
        ' call CDate on the stored text the next time a value is assigned.
        If System.Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then
            ds = d.ToString("yyyy年M月dd日")
        Else
            ds = d.ToString("dd-MMM-yyyy")
        End If
        Return ds
    End Function
    Public ReadOnly Property Address As String
        Get
            ' Joins all five parts with fixed separators, so empty parts leave gaps: an empty
            ' Street and Country with "CITY", "PROV", "A1B" give ", CITY, PROV A1B, ".
            ' BuildAddressLine2 is the variant that skips empty parts.
            Return String.Format("{0}, {1}, {2} {3}, {4}", Street, City, Province, PostalCode, Country)
        End Get
    End Property
    Public Property PIDString As String
        Get
            ' Get serializes the data group, not the private fields.
            Return _dg.ToXML
        End Get
        Set(value As String)
            ' Nothing is ignored. Otherwise XML is loaded only into the data group, so the typed
            ' properties and _dataChanged do not reflect what was loaded.
            If value IsNot Nothing Then
                _dg.LoadXML(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Initializes with the specified institution and creates a new GUID.
    ''' </summary>
    ''' <param name="institutionID"></param>
    ''' <remarks></remarks>
    Public Sub AddNewPatient(ByVal institutionID As Integer)
        ' Clear empties the fields and the data group but leaves _dataChanged alone, hence the
        ' explicit reset. The GUID goes through the property so the data group receives it too.
        Clear()
        _dataChanged = False
        Me.GUID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Opens an existing patient.
    ''' </summary>
    ''' <param name="patientID"></param>
    ''' <param name="connectionString"></param>
    ''' Returns False if no patient record found.
    ''' <remarks></remarks>
    Public Function OpenPatient(ByVal patientID As Integer, ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Boolean
        ' Clear runs before PatientID is set, so the data group keeps the ID after being emptied.
        Clear()
        Me.PatientID = patientID
        Dim retVal As Boolean
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cssp_GetPTDemographicByPatientID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
            cmd.Parameters.Add(New SqlParameter("@InstitutionID", homeInstitutionID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            ' Only the first row is used. Each column goes through its setter so values are
            ' normalized and mirrored into the data group, and ToString turns DBNull into an empty
            ' string.
            If oReader.Read Then
                Me.LastName = oReader("LastName").ToString
                Me.FirstName = oReader("FirstName").ToString
                Me.MiddleName = oReader("MiddleName").ToString
                Me.FullName = oReader("FullName").ToString
                Me.Sex = oReader("Sex").ToString
                Me.BirthDate = oReader("BirthDate").ToString
                Me.Street = oReader("Street").ToString
                Me.City = oReader("City").ToString
                Me.Province = oReader("Province").ToString
                Me.Country = oReader("Country").ToString
                Me.PostalCode = oReader("PostalCode").ToString
                Me.HomePhone = oReader("HomePhone").ToString
                Me.WorkPhone = oReader("WorkPhone").ToString
                Me.Identifier = oReader("Identifier").ToString
                Me.DeceasedDate = oReader("DeceasedDate").ToString
                Me.FileNo = oReader("fileNo").ToString
                Me.PatientAbbrev = oReader("PatientAbbrev").ToString
                Me.GUID = oReader("guid").ToString
                ' A record without a stored GUID gets a new one in memory. It reaches the database
                ' only through a later AddOrUpdatePatient, which needs _dataChanged True.
                If Me.GUID.Length = 0 Then
                    Me.GUID = System.Guid.NewGuid.ToString
                End If

                ' These four columns are assigned to the fields directly, so they skip
                ' normalization and do not reach the data group.
                _cellPhone = oReader("CellPhone").ToString
                _email = oReader("EMail").ToString
                _nextOfKin = oReader("NextOfKin").ToString
                _contactPhone = oReader("ContactPhone").ToString

                retVal = True
            Else
                ' When no row comes back, the fields and data group are emptied again and the
                ' function returns False.
                patientID = 0
                Me.Clear()
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            ' A failure is reported and the function returns False, even if some fields were
            ' already filled from the row.
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
        ' Loading went through setters that raised _dataChanged, so it is reset here. A freshly
        ' opened record is not saved until a property actually changes.
        _dataChanged = False
        Return retVal
    End Function


    ''' <summary>
    ''' Gets the implantation date for the given patient. Returns Nothing if the date is not available.
    ''' Events writing may use this date to save in the record if Date In is empty (not nullable).
    ''' </summary>
    ''' <param name="patientID"></param>
    ''' <param name="connectionString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImplantationDate(ByVal patientID As Integer, connectionString As String) As Date
        ' Stays at Date Nothing (Date.MinValue) when the procedure returns no row, a NULL in the
        ' first column, or an error. Callers test for Nothing rather than catching.
        Dim retVal As Date
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cdsp_GetImplantationDate", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                If Not IsDBNull(oReader(0)) Then
                    ' Only the first column of the first row is read, and its value is converted
                    ' implicitly to Date.
                    retVal = oReader(0)
                End If
            End If
            oReader.Close()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Inserts or Updates the current patient. Returns the PatientID of the affected record.
    ''' </summary>
    ''' <param name="connectionString"></param>
    ''' <remarks></remarks>
    Public Function AddOrUpdatePatient(ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer

        ' Without a flagged change, no connection is opened and the current PatientID is returned
        ' as is.
        If Me._dataChanged Then
            Dim cn As New SqlConnection(connectionString)
            Dim cmd As SqlCommand
            Try
                Dim theProcName As String = String.Empty
                ' A PatientID of zero or less selects the insert procedure, and any positive value
                ' selects the update procedure. The same test below decides whether @PatientID is
                ' an output or an input parameter.
                If Me.PatientID <= 0 Then
                    theProcName = "cssp_AddPatient"
                Else
                    theProcName = "cssp_UpdatePatient"
                End If
                cmd = New SqlCommand(theProcName, cn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim oParamID As SqlParameter
                If Me.PatientID <= 0 Then
                    oParamID = New SqlParameter("@PatientID", SqlDbType.Int)
                    oParamID.Direction = ParameterDirection.Output
                    cmd.Parameters.Add(oParamID)
                Else
                    oParamID = New SqlParameter("@PatientID", Me.PatientID)
                    oParamID.Direction = ParameterDirection.Input
                    cmd.Parameters.Add(oParamID)
                End If

                cmd.Parameters.Add(New SqlParameter("@LastName", Me.LastName))
                cmd.Parameters.Add(New SqlParameter("@FirstName", Me.FirstName))
                cmd.Parameters.Add(New SqlParameter("@MiddleName", Me.MiddleName))
                cmd.Parameters.Add(New SqlParameter("@FullName", Me.FullName))
                ' For Sex and the address and phone fields, empty strings are sent as NULL rather
                ' than as empty text.
                If Me.Sex.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@Sex", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Sex", Me.Sex))
                End If

                ' BirthDate is reparsed from its stored text. Text that does not parse, or parses
                ' to Date Nothing, is sent as NULL.
                If IsDate(Me.BirthDate) AndAlso CDate(Me.BirthDate) <> Nothing Then
                    cmd.Parameters.Add(New SqlParameter("@BirthDate", CDate(Me.BirthDate)))
                Else
                    cmd.Parameters.Add(New SqlParameter("@BirthDate", DBNull.Value))
                End If
                If Me.Street.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@Street", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Street", Me.Street))
                End If
                If Me.City.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@City", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@City", Me.City))
                End If
                If Me.Province.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@Province", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Province", Me.Province))
                End If
                If Me.Country.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@Country", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Country", Me.Country))
                End If
                If Me.PostalCode.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", Me.PostalCode))
                End If
                If Me.HomePhone.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@HomePhone", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@HomePhone", Me.HomePhone))
                End If
                If Me.WorkPhone.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@WorkPhone", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@WorkPhone", Me.WorkPhone))
                End If

                ' The four fields that OpenPatient fills directly are read from their private
                ' fields.
                If Me._cellPhone.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@CellPhone", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@CellPhone", Me._cellPhone))
                End If
                If Me._email.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@EMail", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@EMail", Me._email))
                End If
                If Me._nextOfKin.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@NextOfKin", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@NextOfKin", Me._nextOfKin))
                End If
                If Me._contactPhone.Length = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@ContactPhone", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@ContactPhone", Me._contactPhone))
                End If

                ' A one-character identifier is sent as NULL just like an empty one.
                ' @IdentifierKey gets a SALTKEY-encrypted value only for identifiers over nine
                ' characters: a ten-character one is encrypted, while a nine-character one sends
                ' NULL and SearchPatientByIdentifier returns 0 for it.
                If Me.Identifier.Length > 1 Then
                    cmd.Parameters.Add(New SqlParameter("@Identifier", Me.Identifier))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Identifier", DBNull.Value))
                End If
                ' The identifier search (SearchPatientByIdentifier) looks it up in this encrypted form.
                cmd.Parameters.Add(New SqlParameter("@IdentifierKey", If(Me.Identifier.Length > 9, CObj(New CSEncrypt(SALTKEY).EncryptData(Me.Identifier)), DBNull.Value)))

                ' FileNo and PatientAbbrev are passed without the empty-to-NULL conversion used
                ' above.
                cmd.Parameters.Add(New SqlParameter("@GUID", Me.GUID))
                cmd.Parameters.Add(New SqlParameter("@FileNo", Me.FileNo))
                cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", Me.PatientAbbrev))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
                cn.Open()
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                ' After an insert, the new ID is taken from the output parameter, so the object
                ' uses the update procedure on its next save.
                If Me.PatientID <= 0 Then
                    Me.PatientID = oParamID.Value
                End If
            Catch ex As Exception
                ' On failure the error is shown, and PatientID is returned unchanged, which stays
                ' zero or less for a failed insert.
                CSErrorHandler.Show(ex)
            Finally
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
        End If

        Return Me.PatientID
    End Function

    ''' <summary>
    ''' Deletes the record named by the argument, which need not be the loaded one, yet clears this
    ''' object's fields on success. IDs of zero or less return False without a database call.
    ''' </summary>
    Public Function DeletePatient(ByVal patientID As Integer, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Boolean
        Dim retVal As Boolean
        If patientID <= 0 Then
            Exit Function
        End If
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cssp_DeleteAPatient", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            Me.Clear()
            retVal = True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
        Return retVal
    End Function
    Public Shared Function SearchPatientByIdentifier(ByVal identifier As String, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer
        Dim patientID As Integer
        ' Identifiers of nine characters or fewer, including Nothing (Len gives 0), return 0 at
        ' once, matching AddOrUpdatePatient storing no key for them.
        If Len(identifier) <= 9 Then Return 0
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("pesp_GetPatientIDByIdentifier", cn)
            cmd.CommandType = CommandType.StoredProcedure
            Dim cse As New CSEncrypt(SALTKEY)
            ' The argument is encrypted as passed. It is not uppercased or trimmed the way the
            ' Identifier setter does before AddOrUpdatePatient encrypts the stored key.
            cmd.Parameters.Add(New SqlParameter("@identifier", cse.EncryptData(identifier)))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                ' The first matching row wins. A result of 0 means no match or an error.
                patientID = CType(oReader("PatientID"), Integer)
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return patientID
    End Function
    ''' <summary>
    ''' Passes fileNo unchanged and returns the PatientID of the first row, or 0 when no row comes
    ''' back or an error is shown.
    ''' </summary>
    Public Shared Function SearchPatientByFileNo(ByVal fileNo As String, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer
        Dim patientID As Integer
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("usp_SearchPatientByFileNo", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@FileNo", fileNo))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                patientID = CType(oReader("PatientID"), Integer)
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return patientID
    End Function
    ''' <summary>
    ''' Same pattern as SearchPatientByFileNo, keyed on the code name.
    ''' </summary>
    Public Shared Function SearchPatientByPatientAbbrev(ByVal abbrev As String, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer
        Dim patientID As Integer
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("usp_SearchPatientByPatientAbbrev", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", abbrev))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                patientID = CType(oReader("PatientID"), Integer)
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return patientID
    End Function

    ''' <summary>
    ''' Search patient table against patientName. 
    ''' </summary>
    ''' <param name="patientName">It should begins with %.</param>
    ''' <param name="connectionString"></param>
    ''' <returns>PatientID, LastName, FirstName, MiddleName, and FileNo</returns>
    ''' <remarks></remarks>
    Public Shared Function SearchPatientByFullName(ByVal patientName As String, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As DataTable
        Dim dt As New DataTable
        ' A name of one character or less returns an empty DataTable with no columns, without
        ' running a query.
        If patientName.Length <= 1 Then Return dt
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim fullName As String
            ' Adds % wildcards at either end only where missing: "SMI" and "%SMI" both become
            ' "%SMI%".
            If patientName.StartsWith("%") Then
                fullName = patientName
            Else
                fullName = "%" & patientName
            End If
            If Not fullName.EndsWith("%") Then
                fullName = fullName & "%"
            End If
            Dim cmd As New SqlCommand("pesp_SearchPatientByFullName", cn)
            cmd.CommandType = CommandType.StoredProcedure
            With cmd
                .Parameters.Add(New SqlParameter("@FullName", fullName))
                .Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                .Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
                Dim da As New SqlDataAdapter(cmd)
                Dim ds As New DataSet
                cn.Open()
                da.Fill(ds)
                ' Only the first result table is returned. On error, the empty table created above
                ' comes back.
                dt = ds.Tables(0)
                da.Dispose()
                .Dispose()
            End With
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return dt
    End Function

    Public Shared Function IsPatientIDExist(ByVal patientID As Integer, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Boolean
        Dim retVal As Boolean
        ' IDs of zero or less return False without a query. Otherwise the result is True when the
        ' procedure returns at least one row.
        If patientID <= 0 Then Return retVal
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("pesp_SearchPatientByPatientID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                retVal = True
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return retVal
    End Function
    Public Shared Function SearchPatientByCaseID(ByVal caseID As Integer, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer
        Dim patientID As Integer
        ' Invalid input shows a message box and returns 0, the default result of the function.
        If caseID <= 0 Then
            MsgBox("Invalid patient case ID. Please check and try again.")
            Exit Function
        End If

        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("pesp_GetPatientIDByCaseID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                patientID = CType(oReader("PatientID"), Integer)
            Else
                ' No match also shows a message box, so this data method can raise UI. Callers
                ' still receive 0.
                MsgBox("No match found!", MsgBoxStyle.Exclamation)
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return patientID
    End Function
    ''' <summary>
    ''' Mirrors SearchPatientByCaseID for form IDs, including its message boxes and its 0 result.
    ''' </summary>
    Public Shared Function SearchPatientByFormID(ByVal formID As Integer, connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Int16) As Integer
        Dim patientID As Integer
        If formID <= 0 Then
            MsgBox("Invalid patient form ID. Please check and try again.")
            Exit Function
        End If

        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("pesp_GetPatientIDByFormID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@FormID", formID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))
            cn.Open()
            Dim oReader As SqlDataReader = cmd.ExecuteReader()
            If oReader.Read Then
                patientID = CType(oReader("PatientID"), Integer)
            Else
                MsgBox("No match found!", MsgBoxStyle.Exclamation)
            End If
            oReader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
        Return patientID
    End Function
    ''' <summary>
    ''' Resets the data group and every string field to empty. _patientID and _dataChanged are not
    ''' touched, so callers reset them as needed, as AddNewPatient and OpenPatient do for
    ''' _dataChanged.
    ''' </summary>
    Private Sub Clear()
        _dg.Clear()
        _lastName = String.Empty
        _identifier = String.Empty
        _fileNo = String.Empty
        _firstName = String.Empty
        _middleName = String.Empty
        _fullName = String.Empty
        _patientAbbrev = String.Empty
        _GUID = String.Empty
        _sex = String.Empty
        _birthDate = String.Empty
        _street = String.Empty
        _city = String.Empty
        _province = String.Empty
        _country = String.Empty
        _postalCode = String.Empty
        _homePhone = String.Empty
        _workPhone = String.Empty

        _cellPhone = String.Empty
        _email = String.Empty
        _nextOfKin = String.Empty
        _contactPhone = String.Empty
        _deceasedDate = String.Empty

    End Sub
    ''' <summary>
    ''' Joins the parts while skipping empty ones: ("CITY","PROV","A1B") gives "CITY, PROV A1B",
    ''' ("","PROV","") gives "PROV", and ("CITY","","A1B") gives "CITY A1B".
    ''' </summary>
    Public Shared Function BuildAddressLine2(ByVal city As String, ByVal province As String, ByVal postalCode As String) As String
        Dim retVal As String
        retVal = city
        ' The arguments must not be Nothing, since their Length is read. The properties supply
        ' empty strings once Clear has run.
        If province.Length > 0 Then
            If retVal.Length = 0 Then
                retVal = province
            Else
                retVal = retVal & ", " & province
            End If
        End If
        If postalCode.Length > 0 Then
            If retVal.Length = 0 Then
                retVal = postalCode
            Else
                retVal = retVal & " " & postalCode
            End If
        End If
        Return retVal
    End Function

End Class
