Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PtDataAdaptor

Public Class CSSecurity

    ''' <summary>
    ''' Result codes of UserAuthentication; the negative values match the UserId status codes the
    ''' logon procedure can return instead of a real user ID, so a returned -2 or -3 maps onto
    ''' WrongPassword or AccountLocked by a plain cast.
    ''' </summary>
    Public Enum LogonResults
        AccountLocked = -3
        WrongPassword = -2
        NoAccount = -1
        Succeed = 0
    End Enum
    ''' <summary>
    ''' Within this class Succeed (1) serves as the AuthenticationType value that EnsureUserInQA
    ''' treats as already set up; any other value there leads to ChangeQAUserAuthentication.
    ''' </summary>
    Public Enum LogonStatus
        Disabled = -2
        NoAccount = -1
        Failed = 0
        Succeed = 1
    End Enum

    ''' <summary>
    ''' Created once in the constructor and afterwards only read, through GetCaseAccessPermission.
    ''' </summary>
    Private ReadOnly _casePermission As CasePermissions
    ''' <summary>
    ''' Set from the MustChangePwd column by UserAuthentication or through the property; the trusted
    ''' and Windows logons leave it unchanged.
    ''' </summary>
    Private _mustChangePwd As Boolean
    ''' <summary>
    ''' Holds the profile loaded by whichever logon succeeded; most read-only properties below
    ''' forward to it, and ChangeHomeInstitution rewrites its institution fields.
    ''' </summary>
    Private ReadOnly _uid As New UID
    ''' <summary>
    ''' Login name from the UserName column of the logon result, kept apart from the full name
    ''' stored in _uid.UserName.
    ''' </summary>
    Private _userLoginName As String
    ''' <summary>
    ''' Institution name mapped to institution ID, refilled by GetAccessibleInstitutions after each
    ''' successful logon; since names are the keys, each name can appear once.
    ''' </summary>
    Private ReadOnly _accessibleInstitutions As New Dictionary(Of String, Integer)

    Public ReadOnly Property CanChangeHomeInstitution As Boolean
        Get
            ' True only when more than one institution was loaded, so a user with a single
            ' accessible institution, or none after a failed lookup, cannot switch.
            Return _accessibleInstitutions.Count > 1
        End Get
    End Property

    Public ReadOnly Property AccessibleInstitutions As Dictionary(Of String, Integer)
        Get
            ' Returns the live dictionary rather than a copy, so entries a caller adds or removes
            ' change this object's state until the next logon clears it.
            Return _accessibleInstitutions
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        _casePermission = New CasePermissions()
    End Sub

    ''' <summary>
    ''' Filled by GetSecureQuestion and sent by SetSecureQuestion; GetSecureQuestion empties both
    ''' first, so after a failed read they are empty rather than stale.
    ''' </summary>
    Property SecureQuestion() As String = String.Empty
    Property SecureAnswer() As String = String.Empty

    ''' <summary>
    ''' Key for the Windows logon, security-question, password-reset and QA calls; TrustedLogin sets
    ''' it, but LogonWindowsAuthentication only reads it, so the caller must set it first.
    ''' </summary>
    Property DomainUserName() As String = String.Empty

    Public Property MustChangePwd() As Boolean
        Get
            Return _mustChangePwd
        End Get
        Set(ByVal Value As Boolean)
            _mustChangePwd = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _userLoginName
        End Get
        Set(ByVal Value As String)
            _userLoginName = Value
        End Set
    End Property

    Public ReadOnly Property AccessLevel() As UID.AccessLevels
        Get
            Return _uid.AccessLevel
        End Get
    End Property

    Public Property HomeInstitutionID() As Short
        Get
            ' Narrowed with CShort, so a stored ID outside the Short range makes this getter throw
            ' an OverflowException.
            Return CShort(_uid.HomeInstitutionID)
        End Get
        Set(ByVal Value As Short)
            _uid.HomeInstitutionID = Value
        End Set
    End Property

    Public Property HomeInstitutionName() As String
        Get
            Return _uid.HomeInstitutionName
        End Get
        Set(ByVal Value As String)
            _uid.HomeInstitutionName = Value
        End Set
    End Property

    Public ReadOnly Property HomeInstitutionAbbrev() As String
        Get
            Return _uid.HomeInstitutionAbbrev
        End Get
    End Property

    ''' <summary>
    ''' Returns the full name from the profile, whereas UserName returns the login name.
    ''' </summary>
    Public ReadOnly Property UserFullName() As String
        Get
            Return _uid.UserName
        End Get
    End Property

    Public ReadOnly Property UserID() As Integer
        Get
            Return _uid.UserID
        End Get
    End Property

    Public ReadOnly Property UserType() As UID.UserTypes
        Get
            Return _uid.UserType
        End Get
    End Property

    Public ReadOnly Property CanViewPatientIdentifier() As Boolean
        Get
            Return _uid.CanViewPatientID
        End Get
    End Property

    Public ReadOnly Property uid() As String
        Get
            Return _uid.XMLString
        End Get
    End Property

    Public ReadOnly Property AllowCopyDataDictionary() As Boolean
        Get
            Return _uid.AllowCopyDataDictionary
        End Get
    End Property

    Public Function GetCaseAccessPermission(ByVal caseType As Short) As Short
        ' Passes the case type to the CasePermissions instance and narrows its answer with CShort.
        Return CShort(_casePermission.GetCaseAccessPermission(caseType))
    End Function

    ''' <summary>
    ''' Registers the current UserID as trusted for this computer ID and domain name, so it must run
    ''' after a logon has filled the profile; errors go to the error dialog and are not returned, so
    ''' the caller cannot tell whether the row was written.
    ''' </summary>
    Public Sub AddTrustedLogin(ByVal cpuid As String, ByVal domainUserName As String, ByVal connectionString As String)
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("usp_AddTrustedComputerUser", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@CPUID", cpuid))
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", domainUserName))
            cmd.Parameters.Add(New SqlParameter("@UserID", UserID))
            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' The close is needed only when Open succeeded; a failure before cn.Open leaves the
            ' connection closed.
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unlike AddTrustedLogin no user ID is sent, so the removal is keyed on computer ID and domain
    ''' name alone.
    ''' </summary>
    Public Sub RemoveTrustedLogin(ByVal cpuid As String, ByVal domainUserName As String, ByVal connectionString As String)
        Using cn As New SqlConnection(connectionString)
            Try
                Dim cmd As New SqlCommand("usp_RemoveTrustedComputerUser", cn) With {
                    .CommandType = CommandType.StoredProcedure
                }
                ' Using disposes the command even when ExecuteNonQuery throws; the outer Using
                ' then disposes the connection after the Finally has closed it.
                Using c As SqlCommand = cmd
                    c.Parameters.Add(New SqlParameter("@CPUID", cpuid))
                    c.Parameters.Add(New SqlParameter("@DomainUserName", domainUserName))
                    cn.Open()
                    c.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If Not cn Is Nothing Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Logs on without a password by looking up a stored computer ID and domain name pair; on a row
    ''' it fills the profile and records domainUserName, otherwise it returns False and the profile
    ''' stays as it was.
    ''' </summary>
    Public Function TrustedLogin(ByVal cpuid As String, ByVal domainUserName As String, ByVal connectionString As String) As Boolean
        Dim returnValue As Boolean = False
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("cssp_TrustLogon", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@CPUID", cpuid))
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", domainUserName))

            cn.Open()

            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            ' Only the first row is read; further rows are ignored.
            If rdr.Read Then
                _uid.UserID = CInt(rdr("UserId"))
                _userLoginName = rdr("UserName").ToString
                _uid.UserType = CInt(rdr("UserType"))
                _uid.HomeInstitutionID = CShort(rdr("HomeInstitutionID"))
                _uid.AccessLevel = CInt(rdr("AccessLevel"))
                _uid.UserName = rdr("FullName").ToString
                _uid.HomeInstitutionName = rdr("InstitutionName").ToString
                _uid.HomeInstitutionAbbrev = rdr("InstitutionAbbrev").ToString
                _uid.HomeInstitutionCode = rdr("InstitutionCode").ToString
                ' The column is turned into text and then converted, so it must read as a Boolean
                ' or a number or CBool throws; the error is shown, fields set above keep their new
                ' values and the method returns False.
                _uid.CanViewPatientID = CBool(rdr("CanViewPatientID").ToString)
                ' Saved only on success, so the later domain-name calls act on the account that
                ' actually logged on.
                Me.DomainUserName = domainUserName
                returnValue = True
            End If
            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then cn.Close()
        End Try

        ' Runs only on success and only after the logon connection has closed, on a connection of
        ' its own, so a failed logon keeps the previous institution list.
        If returnValue Then GetAccessibleInstitutions(UserID, connectionString)
        Return returnValue
    End Function

    ''' <summary>
    ''' Same flow as TrustedLogin but keyed only on the DomainUserName property, which must already
    ''' hold the Windows account name; this method does not change it.
    ''' </summary>
    Public Function LogonWindowsAuthentication(ByVal connectionString As String) As Boolean
        Dim returnValue As Boolean = False
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("cssp_WindowsAuthenticationLogon", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))

            cn.Open()

            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read Then
                _uid.UserID = CInt(rdr("UserId"))
                _userLoginName = rdr("UserName").ToString
                _uid.UserType = CInt(rdr("UserType"))
                _uid.HomeInstitutionID = CShort(rdr("HomeInstitutionID"))
                _uid.AccessLevel = CInt(rdr("AccessLevel"))
                _uid.UserName = rdr("FullName").ToString
                _uid.HomeInstitutionName = rdr("InstitutionName").ToString
                _uid.HomeInstitutionAbbrev = rdr("InstitutionAbbrev").ToString
                _uid.HomeInstitutionCode = rdr("InstitutionCode").ToString
                _uid.CanViewPatientID = CBool(rdr("CanViewPatientID").ToString)
                returnValue = True
            End If

            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then cn.Close()
        End Try


        If returnValue Then GetAccessibleInstitutions(UserID, connectionString)
        Return returnValue
    End Function

    ''' <summary>
    ''' Password logon; the result starts as NoAccount and stays so when no row comes back or the
    ''' query fails before a row is read.
    ''' </summary>
    Public Function UserAuthentication(ByVal connectionString As String, ByVal userName As String, ByVal password As String) As LogonResults
        Dim Results As LogonResults = LogonResults.NoAccount
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("cssp_SystemAuthenticationLogon", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@UserName", userName))

            ' Built the same way as in ChangePassword and ResetUserPasswrod, so all three send
            ' passwords in the same encrypted form.
            Dim encryptor As Encryption = New Encryption("ENCRYPTION_KEY_PLACEHOLDER")
            Dim passwd As String = encryptor.EncryptData(password)
            cmd.Parameters.Add(New SqlParameter("@Password", passwd))

            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()

            If rdr.Read() Then
                ' The procedure uses UserId both as the ID and as a status: a positive value is a
                ' real user, zero or a negative value is a failure code.
                _uid.UserID = CInt(rdr("UserId"))
                If _uid.UserID > 0 Then
                    Results = LogonResults.Succeed
                    _userLoginName = rdr("UserName").ToString
                    _uid.UserType = CInt(rdr("UserType"))
                    _uid.HomeInstitutionID = CShort(rdr("HomeInstitutionID"))
                    _uid.AccessLevel = CInt(rdr("AccessLevel"))
                    _uid.UserName = rdr("FullName").ToString
                    _uid.HomeInstitutionName = rdr("InstitutionName").ToString
                    _uid.HomeInstitutionAbbrev = rdr("InstitutionAbbrev").ToString
                    _uid.HomeInstitutionCode = rdr("InstitutionCode").ToString
                    _uid.CanViewPatientID = CBool(rdr("CanViewPatientID").ToString)
                    _mustChangePwd = CBool(rdr("MustChangePwd"))
                    Results = LogonResults.Succeed
                Else
                    ' Worked cases: UserId -2 gives WrongPassword and -3 gives AccountLocked; -1,
                    ' 0 or any other non-positive value leaves NoAccount.
                    If _uid.UserID = LogonResults.WrongPassword OrElse _uid.UserID = LogonResults.AccountLocked Then
                        Results = CType(_uid.UserID, LogonResults)
                    End If
                    ' Cleared so a failed attempt does not leave a status code in the profile's
                    ' UserID; the other profile fields keep what an earlier logon put there.
                    _uid.UserID = 0
                End If

            End If
            rdr.Close()
            cmd.Dispose()

        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If
        End Try

        ' Institutions are loaded only on success, after the logon connection above is closed.
        If Results = LogonResults.Succeed Then GetAccessibleInstitutions(UserID, connectionString)

        Return Results
    End Function

    ''' <summary>
    ''' Shows the change-password dialog pre-filled with the user name and any known old password;
    ''' nothing reaches the database unless the user confirms with OK, and the outcome is reported
    ''' by message box, not returned.
    ''' </summary>
    Public Sub ChangePassword(ByVal connectionString As String, ByVal userID As Integer,
                              ByVal userName As String,
                              Optional ByVal oldPassword As String = "")
        Dim frm As ChangePasswordDialog = New ChangePasswordDialog()
        frm.UserName = userName
        frm.OldPassword = oldPassword

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Read back from the dialog because the user may have typed or changed the old
            ' password there.
            oldPassword = frm.OldPassword
            Dim newPassword As String = frm.NewPassword
            Dim cn As New SqlConnection(connectionString)

            Try
                Dim cmd As New SqlCommand("cssp_ChangePasswrod", cn) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Dim encryptor As Encryption =
                        New Encryption("ENCRYPTION_KEY_PLACEHOLDER")
                ' Both passwords pass through one Encryption instance built like the one in
                ' UserAuthentication, so they are sent in the same form the logon sends.
                Dim oPwd As String = encryptor.EncryptData(oldPassword)
                Dim nPwd As String = encryptor.EncryptData(newPassword)

                cmd.Parameters.Add(New SqlParameter("@OldPassword", oPwd))
                cmd.Parameters.Add(New SqlParameter("@NewPassword", nPwd))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))

                cn.Open()
                Dim rdr As SqlDataReader = cmd.ExecuteReader()
                Dim ret As Boolean
                ' The first column of the first row is the success flag; with no row ret stays
                ' False and the failure message is shown.
                If rdr.Read Then
                    ret = CBool(rdr(0))
                End If
                rdr.Close()
                cmd.Dispose()
                If ret Then
                    MsgBox("Change password succeed.", MsgBoxStyle.Information, "Change password")
                Else
                    MsgBox("Fails to change the password.", MsgBoxStyle.Critical, "Change password")
                End If

            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If Not cn Is Nothing Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the security question, answer and encrypted new password for DomainUserName; the
    ''' acting user ID and home institution come from the current profile, so a logon should come
    ''' first. Returns the procedure's flag, or False when no row comes back or an error is shown.
    ''' </summary>
    Public Function ResetUserPasswrod(ByVal connectionString As String, ByVal newPassword As String,
                                      ByVal secureQuestion As String, ByVal secureAnswer As String) As Boolean
        Dim ret As Boolean
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cssp_ResetUserPasswrod", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            Dim encryptor As Encryption = New Encryption("ENCRYPTION_KEY_PLACEHOLDER")
            Dim encryptedPwd As String = encryptor.EncryptData(newPassword)
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))
            cmd.Parameters.Add(New SqlParameter("@SecureQuestion", secureQuestion))
            cmd.Parameters.Add(New SqlParameter("@SecureAnswer", secureAnswer))
            cmd.Parameters.Add(New SqlParameter("@NewPassword", encryptedPwd))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", HomeInstitutionID))
            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()

            If rdr.Read Then
                ret = CBool(rdr(0))
            End If
            rdr.Close()
            cmd.Dispose()
            If ret Then
                MsgBox("Change password succeed.", MsgBoxStyle.Information, "Change password")
            Else
                MsgBox("Fails to change the password.", MsgBoxStyle.Critical, "Change password")
            End If

        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then cn.Close()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Stores SecureQuestion and SecureAnswer for DomainUserName, which must all be set beforehand;
    ''' returns True once the command runs without an exception, whatever it changed.
    ''' </summary>
    Public Function SetSecureQuestion(ByVal connectionString As String) As Boolean
        Dim ret As Boolean = False
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("usp_AddSecureQuestion", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))
            cmd.Parameters.Add(New SqlParameter("@Question", SecureQuestion))
            cmd.Parameters.Add(New SqlParameter("@Answer", SecureAnswer))
            cmd.Parameters.Add(New SqlParameter("@ProdUserID", UserID))
            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            ret = True
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If
        End Try
        Return ret
    End Function

    Public Function GetSecureQuestion(ByVal connectionString As String) As Boolean
        Dim ret As Boolean = False
        ' Cleared before the query so a missing row or an error leaves both empty.
        SecureQuestion = String.Empty
        SecureAnswer = String.Empty
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetSecureQuestion", cn) With {
                .CommandType = CommandType.StoredProcedure
            }

            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))
            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                SecureQuestion = rdr("Question").ToString
                SecureAnswer = rdr("Answer").ToString
                ' True only when both texts are non-empty; a row with either one blank returns
                ' False but still sets the properties.
                ret = (SecureQuestion.Length > 0 And SecureAnswer.Length > 0)
            End If
            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then cn.Close()
            End If

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Makes sure the current user has a matching QA account. The domain name is tried first and a
    ''' found ID has its authentication updated at once; otherwise the full name and home
    ''' institution are matched, and only a positive ID whose AuthenticationType is not 1 is
    ''' updated.
    ''' </summary>
    Public Sub EnsureUserInQA(ByVal qaConnectionString As String)
        Dim id As Integer = GetUserIDByDomainUserName(qaConnectionString)
        ' -1 is what GetUserIDByDomainUserName returns for no row or a failed query, so either
        ' case falls through to the name lookup.
        If id = -1 Then
            Dim cn As New SqlConnection(qaConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetUserIDByNameInstitution", cn) With {
                    .CommandType = CommandType.StoredProcedure
                }

                cmd.Parameters.Add(New SqlParameter("@UserFullName", _uid.UserName))
                cmd.Parameters.Add(New SqlParameter("@HomeInstitutionID", _uid.HomeInstitutionID))

                cn.Open()
                Dim rdr As SqlDataReader = cmd.ExecuteReader()
                If rdr.Read() Then
                    id = CInt(rdr("UserId"))
                    Dim authType As Short = CShort(rdr("AuthenticationType"))
                    Dim qaUserName As String = CStr(rdr("UserName"))


                    ' Example: a row with UserId 42 and AuthenticationType 0 is updated; a row
                    ' with type 1, or with UserId 0, is left alone.
                    If authType <> LogonStatus.Succeed And id > 0 Then
                        ChangeQAUserAuthentication(id, qaConnectionString)
                    End If
                End If

                rdr.Close()
                cmd.Dispose()

            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If Not cn Is Nothing Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                End If
            End Try
        Else
            ' Any value other than -1, including zero or a negative ID read from the row, is
            ' passed on as it is.
            ChangeQAUserAuthentication(id, qaConnectionString)
        End If


    End Sub

    ''' <summary>
    ''' Links the QA user ID to DomainUserName. A SqlException is caught with no message, so callers
    ''' see no sign of it; other exception types propagate to the caller.
    ''' </summary>
    Private Sub ChangeQAUserAuthentication(ByVal userID As Integer, ByVal qaConnectionString As String)
        Dim cn As New SqlConnection(qaConnectionString)
        Try
            Dim cmd As New SqlCommand("usp_ChangeAuthentication", cn) With {
                .CommandType = CommandType.StoredProcedure
            }

            cmd.Parameters.Add(New SqlParameter("@UserID", userID))
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))
            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As SqlException
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Runs the same procedure as LogonWindowsAuthentication but reads only UserId, leaving the
    ''' profile untouched; returns -1 when no row comes back or an error occurs.
    ''' </summary>
    Private Function GetUserIDByDomainUserName(ByVal connectionString As String) As Integer
        Dim ID As Integer = -1
        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("cssp_WindowsAuthenticationLogon", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@DomainUserName", DomainUserName))

            cn.Open()

            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                ID = CInt(rdr("UserId"))
            End If

            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then cn.Close()
            End If
        End Try

        Return ID

    End Function

    ''' <summary>
    ''' Gives the profile as the same XML text the uid property returns.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _uid.XMLString
    End Function

    ''' <summary>
    ''' Replaces the institution list for the user. Clear runs only after the reader has opened, so
    ''' a failure to connect or execute keeps the old entries, while a failure mid-read leaves a
    ''' partial list.
    ''' </summary>
    Private Function GetAccessibleInstitutions(ByVal userID As Integer, ByVal connectionString As String) As Boolean
        Dim returnValue As Boolean = False

        Dim cn As New SqlConnection(connectionString)

        Try
            Dim cmd As New SqlCommand("cssp_GetAccessibleHospitals", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@UserID", userID))
            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            _accessibleInstitutions.Clear()
            While rdr.Read
                ' Because names are the keys, a second row with a name already seen makes Add
                ' throw; the error is shown and the rows read so far remain.
                _accessibleInstitutions.Add(CStr(rdr("InstitutionName")), CInt(rdr("InstitutionID")))
            End While

            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Switches the home institution: the local ID and name change first, then the procedure
    ''' returns the new institution's details, which overwrite name, abbreviation and code when a
    ''' row comes back.
    ''' </summary>
    Public Sub ChangeHomeInstitution(ByVal homeInstitutionID As Short, ByVal institutionName As String, ByVal connectionString As String)
        ' Me is needed because the parameter shares the property's name; without it the assignment
        ' would go to the parameter and the profile would not change.
        Me.HomeInstitutionID = homeInstitutionID
        HomeInstitutionName = institutionName


        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cssp_ChangeHomeInstitution", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@UserID", UserID))
            cmd.Parameters.Add(New SqlParameter("@InstitutionID", homeInstitutionID))

            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            ' If the call fails or returns no row, the ID and name set above stay, while
            ' abbreviation and code keep the old institution's values.
            If rdr.Read Then
                _uid.HomeInstitutionAbbrev = rdr("InstitutionAbbrev").ToString
                _uid.HomeInstitutionCode = rdr("InstitutionCode").ToString
                _uid.HomeInstitutionName = rdr("InstitutionName").ToString
            End If

            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads one edit level for the data dictionary; the result is 2 when no row comes back or the
    ''' query fails, otherwise the first column narrowed to Short.
    ''' </summary>
    Public Function GetDataDictionaryPermission(ByVal connectionString As String) As Short
        Dim returnValue As Short = 2
        Dim cn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetDataDictionaryEditLevel", cn) With {
                .CommandType = CommandType.StoredProcedure
            }

            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                returnValue = CShort(rdr(0))
            End If

            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try


        Return returnValue
    End Function


End Class
