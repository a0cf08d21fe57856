' Backs a dialog that creates or edits a system user account through stored procedures. On load it
' fills the institution combo and the hospital checklist. It then either reads the existing user
' row or sets defaults for a new one, and ticks the institutions the user can already reach. OK
' saves the user row first, then the permissions (only if that tab was opened), the user groups,
' the report categories and the checked institutions. UpdateUser2 copies the person to a second
' database built from fixed connection values and runs the same save sequence there under the new
' person ID.
Imports System.Data.SqlClient
Imports CSError
Imports PtDataAdaptor.UID
Friend Class SystemUserDialog
    ''' <summary>
    ''' Set once the permissions tab has been loaded; until then the permissions control holds
    ''' nothing for this user, so its Save is skipped in both save paths.
    ''' </summary>
    Private _permissionFetched As Boolean
    ''' <summary>
    ''' Filled only by UpdateUser2 and read by CreatePersonInQA and the saves that follow it, so
    ''' UpdateUser2 must set it before calling them.
    ''' </summary>
    Private _connectionString2 As String

    Property CurrentUserID As Integer
    Property InstitutionID As Integer
    Property ConnectionString As String
    Property UserID As Integer
    Property UserFullName As String

    ''' <summary>
    ''' When this is anything other than All, the home institution combo is disabled on load, and
    ''' the value is passed on to ctlUserType.
    ''' </summary>
    Property UserType As UserTypes
    ''' <summary>
    ''' Used only for a new user whose UserType is not All, to preselect that institution in the
    ''' combo.
    ''' </summary>
    Property HomeInstitutionID As Integer

    Private _isNew As Boolean

    ''' <summary>
    ''' Reset before and read after UpdateUser in btnOK_Click; UpdateUser sets it in its Catch
    ''' block.
    ''' </summary>
    Private _userSaveFailed As Boolean

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try
            ' UpdateUser shows its own errors; if the user row fails to save, the dialog stays open
            ' and nothing else is saved. It returns early when no home institution is selected, and
            ' the saves below then still run.
            _userSaveFailed = False
            UpdateUser(My.Settings.csConnectionString, UserID)
            If _userSaveFailed Then Return

            ' Without this gate, saving an unopened permissions control would write its empty
            ' state over the stored permissions.
            If _permissionFetched Then
                ctlPermissions.Save(UserID, My.Settings.csConnectionString)
            End If

            ' Groups, report categories and institutions are saved only for a positive UserID,
            ' matching Load, which disables the group and category controls otherwise.
            If UserID > 0 Then
                ctlUserGroups.UpdatePermissions(UserID, My.Settings.csConnectionString)
                ctlReportCategory.UpdateVisibleCategories(UserID, My.Settings.csConnectionString)
                AddOrUpdateUserInstitutions(UserID, My.Settings.csConnectionString)
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

        ' Also reached after an exception is caught and shown above, so the dialog then closes
        ' with OK as well.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SystemUserDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run first: PopulateUserInfo selects from the combo items and
        ' PopulateAccessibleInstitutions ticks the checklist items that this call adds.
        PopulateInstitutions()

        ' An ID with no user row, or a failed lookup (IsUserExisted returns False), takes the
        ' new-user branch with default field values.
        If IsUserExisted(UserID) Then
            PopulateUserInfo()
            _isNew = False
            If UserType <> UserTypes.All Then
                cboInstitution.Enabled = False
            End If
        Else
            lblUserID.Text = UserID.ToString()
            lblFullName.Text = String.Empty
            ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.System
            txtUserName.Text = String.Empty
            ctlUserType.Value = UserTypes.CareWare
            ctlAccessLevel.Value = 0
            ctlUserStatus.Value = 1
            _isNew = True

            ' Preselects the caller-supplied home institution by matching item IDs; if none
            ' matches, the combo stays unselected and OK stays disabled.
            If UserType <> UserTypes.All Then
                Dim i As Integer
                For i = 0 To cboInstitution.Items.Count - 1
                    If CType(cboInstitution.Items(i), FenraLix.ItemWithID).ID = HomeInstitutionID Then
                        cboInstitution.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If


        ctlUserType.UserType = UserType

        If (ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.Windows) Then
            lblUserName.Text = My.Resources.C200
        Else
            lblUserName.Text = My.Resources.C201
        End If

        ' Applies to both branches, so a new user is locked to the preselected institution too.
        If UserType <> UserTypes.All Then
            cboInstitution.Enabled = False
        End If

        ' Falls back to the person's display name when the user row gave no full name or none was
        ' read.
        If lblFullName.Text.Length = 0 Then
            GetUserName()
        End If

        If UserID > 0 Then
            ctlUserGroups.Open(UserID)
            ctlReportCategory.Open(UserID)
        Else
            ctlUserGroups.Enabled = False
            ctlReportCategory.Enabled = False
        End If

        ' Runs last, after both lists are filled, so matching institutions are ticked rather than
        ' added twice.
        PopulateAccessibleInstitutions()
    End Sub

    ''' <summary>
    ''' Ticks each institution returned for UserID in the hospital checklist; errors are shown and
    ''' leave the list as it was filled so far.
    ''' </summary>
    Private Sub PopulateAccessibleInstitutions()

        Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_GetAccessibleHospitals", con)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@UserID", UserID))
            con.Open()

            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            While rdr.Read()
                Dim instID As Integer = CType(rdr("InstitutionID"), Integer)
                Dim institutionName As String = CType(rdr("InstitutionName"), String)
                PopulateHospital(instID, institutionName)
            End While

            rdr.Close()
            cmd.Dispose()

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' If an item with the same ID exists it is only ticked; otherwise a new ticked item is
    ''' appended. For example, an institution left out of PopulateInstitutions because it is
    ''' inactive still appears here when the user can reach it.
    ''' </summary>
    Private Sub PopulateHospital(ByVal hospitalID As Integer, institutionName As String)
        Dim i As Integer
        For i = 0 To clstHospital.Items.Count - 1
            If CType(clstHospital.Items(i), FenraLix.ItemWithID).ID = hospitalID Then
                clstHospital.SetItemChecked(i, True)
                Return
            End If
        Next

        clstHospital.Items.Add(New FenraLix.ItemWithID(hospitalID, institutionName))
        clstHospital.SetItemChecked(clstHospital.Items.Count - 1, True)
    End Sub

    ''' <summary>
    ''' Reads the display name of the person whose ID equals UserID; a missing row leaves the label
    ''' empty.
    ''' </summary>
    Private Sub GetUserName()
        Dim con = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd = New SqlCommand("cssp_GetPersonDisplayNameByID", con)
            cmd.CommandType = CommandType.StoredProcedure

            Dim para As SqlParameter = cmd.Parameters.Add("@PersonID", SqlDbType.Int, -1)
            para.Value = UserID
            con.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                lblFullName.Text = rdr(0).ToString()
            Else
                lblFullName.Text = ""
            End If
            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If con.State = ConnectionState.Open Then con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Ticks the patient ID box automatically when the third or a later institution is chosen; it
    ''' never clears it.
    ''' </summary>
    Private Sub cboInstitution_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInstitution.SelectedIndexChanged
        If CanViewPatientIDCheckBox.Checked = False Then
            If cboInstitution.SelectedIndex > 1 Then
                CanViewPatientIDCheckBox.Checked = True
            End If
        End If

        EnableOKButton()
    End Sub

    Private Sub EnableOKButton()

        Dim viewAsEmail As Boolean

        If (ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.System) Then
            viewAsEmail = txtUserName.Text.IndexOf("@") > 0
        Else
            viewAsEmail = txtUserName.Text.IndexOf("\") > 0
        End If

        If viewAsEmail Then
            btnOK.Enabled = ((cboInstitution.SelectedIndex >= 0) And (txtUserName.Text.Trim().Length > 2))
        Else
            btnOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by the user name box and the access level control, so both re-run the OK button
    ''' check.
    ''' </summary>
    Private Sub DomainUserNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles txtUserName.TextChanged, ctlAccessLevel.ValueChanged
        EnableOKButton()
    End Sub

    Private Sub btnPassword_Click(sender As Object, e As EventArgs) Handles btnPassword.Click
        ResetPassword(UserID)
    End Sub

    ''' <summary>
    ''' Loads permissions lazily the first time the second tab is shown; later switches do not
    ''' reload and so keep unsaved edits.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 And (_permissionFetched = False) Then
            ctlPermissions.Open(UserID)
            _permissionFetched = True
        End If
    End Sub

    Private Sub ctlAuthenticationType_ValueChanged(sender As Object, e As EventArgs) Handles ctlAuthenticationType.ValueChanged
        If (ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.Windows) Then
            lblUserName.Text = My.Resources.C200
        Else
            lblUserName.Text = My.Resources.C201
        End If

        EnableOKButton()
    End Sub


    ''' <summary>
    ''' Fills every field from the user row; if no row is returned, the new-user defaults are not
    ''' applied and the fields keep their designer values.
    ''' </summary>
    Private Sub PopulateUserInfo()
        Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_GetUser", con)
            cmd.CommandType = CommandType.StoredProcedure
            Dim p0 As SqlParameter = New SqlParameter("@UserID", UserID)
            Dim p1 As SqlParameter = New SqlParameter("@CurrentUserID", My.Settings.UserID)
            Dim p2 As SqlParameter = New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID)
            cmd.Parameters.AddRange(New SqlParameter() {p0, p1, p2})
            con.Open()

            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                lblUserID.Text = UserID.ToString()
                lblFullName.Text = rdr("FullName").ToString()
                ctlAuthenticationType.Value = CInt(rdr("AuthenticationType"))
                txtUserName.Text = rdr("UserName").ToString()
                ctlUserType.Value = CInt(rdr("UserType"))
                ctlAccessLevel.Value = CShort(rdr("AccessLevel"))
                ctlUserStatus.Value = CShort(rdr("RowStatus"))
                ' Selects the home institution only if it is among the active institutions loaded
                ' into the combo; otherwise the selection is left unchanged.
                PopulateComboValue(cboInstitution, CShort(rdr("HomeInstitutionID")))
                CanViewPatientIDCheckBox.Checked = CBool(rdr("CanViewPatientID"))
            End If

            rdr.Close()
            cmd.Dispose()
        Catch err As Exception
            MsgBox(err.Message, vbCritical Or MsgBoxStyle.OkOnly)
        Finally
            If con IsNot Nothing AndAlso con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only institutions whose RowIsActive value is true are added, and each one goes to both the
    ''' combo and the hospital checklist with the same ID and name.
    ''' </summary>
    Private Sub PopulateInstitutions()

        If cboInstitution.Items.Count > 0 Then
            cboInstitution.Items.Clear()
        End If


        Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_GetInstitutionList", con)
            cmd.CommandType = CommandType.StoredProcedure


            con.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            Do While rdr.Read()
                Dim rowStatus As Boolean = CBool(rdr("RowIsActive"))
                If rowStatus = True Then
                    Dim ID As Integer = CInt(rdr("ID"))
                    Dim name As String = rdr("Name").ToString()
                    cboInstitution.Items.Add(New FenraLix.ItemWithID(ID, name))

                    clstHospital.Items.Add(New FenraLix.ItemWithID(ID, name))
                End If
            Loop

            rdr.Close()
            cmd.Dispose()
        Catch err As Exception
            MsgBox(err.Message, vbCritical Or vbOKOnly)
        Finally
            If Not con Is Nothing AndAlso con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The connection string and target ID are parameters so UpdateUser2 can write the same form
    ''' values to the second database under a different person ID.
    ''' </summary>
    Private Sub UpdateUser(ByVal connString As String, targetUserID As Integer)
        ' Returns without saving or setting _userSaveFailed when no institution is selected.
        If cboInstitution.SelectedItem Is Nothing Then Return
        Dim homeInstID As Short = CType(cboInstitution.SelectedItem, FenraLix.ItemWithID).ID

        Dim con As SqlConnection = New SqlConnection(connString)
        Try

            Dim cmd As SqlCommand = New SqlCommand("cssp_AddOrUpdateSystemUser", con)
            cmd.CommandType = CommandType.StoredProcedure

            Dim p0 As SqlParameter = New SqlParameter("@UserID", targetUserID)
            Dim p1 As SqlParameter = New SqlParameter("@UserType", Val(ctlUserType.Value))
            Dim p2 As SqlParameter = New SqlParameter("@AuthenticationType", ctlAuthenticationType.Value)
            Dim p3 As SqlParameter = New SqlParameter("@UserName", txtUserName.Text)
            Dim p4 As SqlParameter = New SqlParameter("@FullName", lblFullName.Text)
            Dim p5 As SqlParameter = New SqlParameter("@HomeInstitutionID", homeInstID)
            ' IP address and access group are always sent as an empty string and 0; the dialog has
            ' no fields for them.
            Dim p6 As SqlParameter = New SqlParameter("@IPAddress", String.Empty)
            Dim p7 As SqlParameter = New SqlParameter("@AccessLevel", ctlAccessLevel.Value)
            Dim p8 As SqlParameter = New SqlParameter("@AccessGroupID", 0)
            Dim p9 As SqlParameter = New SqlParameter("@RowStatus", ctlUserStatus.Value)
            Dim p10 As SqlParameter = New SqlParameter("@CanViewPatientID", CanViewPatientIDCheckBox.Checked)
            Dim p11 As SqlParameter = New SqlParameter("@CurrentUserID", My.Settings.UserID)
            Dim p12 As SqlParameter = New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID)

            cmd.Parameters.AddRange(New SqlParameter() {p0, p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12})

            con.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        Catch err As Exception
            _userSaveFailed = True
            MsgBox(err.Message, vbCritical Or MsgBoxStyle.OkOnly)
        Finally
            If con IsNot Nothing AndAlso con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as a Boolean; it stays False when there is no row
    ''' or the call throws.
    ''' </summary>
    Private Function IsUserExisted(ByVal targetUserID As Integer) As Boolean
        Dim _result As Boolean
        Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd = New SqlCommand("cssp_IsUserExisted", con)
            cmd.CommandType = CommandType.StoredProcedure

            ' Sent as Int, so the full range of user IDs can be checked.
            Dim para As SqlParameter = cmd.Parameters.Add("@UserID", SqlDbType.Int, -1)
            para.Value = targetUserID
            con.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                _result = CBool(rdr(0))
            End If
            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try

        Return _result
    End Function


    ''' <summary>
    ''' Leaves the selection untouched when no item ID matches value.
    ''' </summary>
    Private Sub PopulateComboValue(ByVal box As ComboBox, ByVal value As Short)
        For i As Integer = 0 To box.Items.Count - 1
            If CType(box.Items(i), FenraLix.ItemWithID).ID = value Then
                box.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cancelling the input box yields an empty string, which fails the length check like any entry
    ''' of five characters or fewer.
    ''' </summary>
    Private Sub ResetPassword(ByVal targetUserID As Integer)
        Dim res As Boolean
        Dim newPassword = ""
        newPassword = InputBox(My.Resources.C202, My.Resources.C203, "<default-password>", -1, -1)
        ' At least six characters are required before the database is contacted.
        If newPassword.Length > 5 Then
            Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
            Try
                Dim cmd = New SqlCommand("cssp_ResetPasswrod", con)
                cmd.CommandType = CommandType.StoredProcedure
                ' Read after execution as the success flag; if the call throws, res stays False
                ' and the failure message is shown after the error.
                cmd.Parameters.Add("@Result", SqlDbType.Bit).Direction = ParameterDirection.ReturnValue

                ' The same key as the logon (CSUser.CSSecurity), or a reset password could not log on.
                Dim encryption = New PtDataAdaptor.Encryption("ENCRYPTION_KEY_PLACEHOLDER")

                Dim encryptedPassword As String = encryption.EncryptData(newPassword)
                Dim p0 As SqlParameter = New SqlParameter("@UserID", targetUserID)
                Dim p1 As SqlParameter = New SqlParameter("@NewPassword", encryptedPassword)

                Dim p2 As SqlParameter = New SqlParameter("@CurrentUserID", My.Settings.UserID)
                Dim p3 As SqlParameter = New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID)

                cmd.Parameters.AddRange(New SqlParameter() {p0, p1, p2, p3})
                con.Open()
                cmd.ExecuteNonQuery()
                res = CBool(cmd.Parameters("@Result").Value)
                cmd.Dispose()
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If con.State = ConnectionState.Open Then con.Close()
            End Try
            If res Then
                ' The message shows the plain new password, formatted into the resource text.
                MsgBox(String.Format(My.Resources.C204, newPassword), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
            Else
                MsgBox(My.Resources.C205, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            End If
        Else
            MsgBox(My.Resources.C206, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Sends the checked institution IDs as one comma-separated string; for example, checked items
    ''' 3, 7 and 12 give "3,7,12", and none checked gives an empty string.
    ''' </summary>
    Private Sub AddOrUpdateUserInstitutions(ByVal targetUserID As Integer, connString As String)
        Dim institutions As String = String.Empty
        For Each item In clstHospital.CheckedItems
            If institutions.Length = 0 Then
                institutions = CType(CType(item, FenraLix.ItemWithID).ID, String)
            Else
                institutions += String.Format(",{0}", CType(item, FenraLix.ItemWithID).ID)
            End If
        Next
        Dim con As SqlConnection = New SqlConnection(connString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_AddUserInstitutions", con)
            cmd.CommandType = CommandType.StoredProcedure

            Dim p0 As SqlParameter = New SqlParameter("@UserID", targetUserID)
            Dim p1 As SqlParameter = New SqlParameter("@Institutions", institutions)

            cmd.Parameters.AddRange(New SqlParameter() {p0, p1})
            con.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the person for UserID from the main database, creates a copy in the second database,
    ''' and then repeats the OK save sequence against that database with the new ID. Unlike
    ''' btnOK_Click, it does not check _userSaveFailed before the later saves.
    ''' </summary>
    Public Sub UpdateUser2()
        Dim builder = New SqlConnectionStringBuilder()
        builder.DataSource = "qa-db.example"
        builder.InitialCatalog = "ExampleQA"
        builder.UserID = "qa_user"
        builder.Password = "<password>"

        _connectionString2 = builder.ConnectionString

        Dim personID As Integer
        Dim con As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd = New SqlCommand("cssp_GetPersonByID", con)
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.Add(New SqlParameter("@PersonID", UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))

            con.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read() Then
                personID = CreatePersonInQA(CShort(rdr("PersonTypeID")), rdr("PersonFirstName").ToString(), rdr("PersonLastName").ToString(),
                               rdr("PersonMiddleName").ToString(), rdr("DisplayName").ToString(),
                               rdr("ShortDisplayName").ToString(), rdr("Address1").ToString(), rdr("Address2").ToString(),
                               rdr("Address3").ToString(), rdr("City").ToString(), rdr("Province").ToString(),
                               rdr("Country").ToString(), rdr("PostalCode").ToString(), rdr("Fax").ToString(),
                               rdr("Phone").ToString(), rdr("EMail").ToString())
            End If

            rdr.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical Or vbOKOnly)
        Finally
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
            con.Dispose()
        End Try

        ' A zero ID, from no row, a read error or a failed insert, skips every save in the second
        ' database.
        If personID > 0 Then
            UpdateUser(_connectionString2, personID)

            If _permissionFetched Then
                ctlPermissions.Save(personID, _connectionString2)
            End If

            ctlUserGroups.UpdatePermissions(personID, _connectionString2)
            ctlReportCategory.UpdateVisibleCategories(personID, _connectionString2)
            AddOrUpdateUserInstitutions(personID, _connectionString2)
        End If
    End Sub

    ''' <summary>
    ''' Inserts the person in the database named by _connectionString2 and returns the first column
    ''' of the first result row as the new ID, or 0 when nothing is read or an error is shown.
    ''' </summary>
    Private Function CreatePersonInQA(ByVal personType As Short, ByVal firstName As String, ByVal lastName As String,
                                      ByVal middleName As String, ByVal displayName As String,
                                      ByVal shortDisplayName As String, ByVal address1 As String, ByVal address2 As String,
                                      ByVal address3 As String, ByVal city As String, ByVal province As String,
                                      ByVal country As String, ByVal postalCode As String, ByVal fax As String,
                                      ByVal phone As String, ByVal email As String) As Integer
        Dim res As Integer
        Dim con As SqlConnection = New SqlConnection(_connectionString2)
        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_AddPerson2", con)
            cmd.CommandType = CommandType.StoredProcedure

            Dim p0 As SqlParameter = New SqlParameter("@PersonTypeID", personType)
            ' Physician code and title are not copied and are always sent empty.
            Dim p1 As SqlParameter = New SqlParameter("@PhysicianCode", String.Empty)
            Dim p2 As SqlParameter = New SqlParameter("@PersonTitle", String.Empty)
            Dim p3 As SqlParameter = New SqlParameter("@PersonFirstName", firstName)
            Dim p4 As SqlParameter = New SqlParameter("@PersonLastName", lastName)
            Dim p5 As SqlParameter = New SqlParameter("@PersonMiddleName", middleName)
            Dim p6 As SqlParameter = New SqlParameter("@DisplayName", displayName)
            Dim p7 As SqlParameter = New SqlParameter("@ShortDisplayName", shortDisplayName)
            Dim p8 As SqlParameter = New SqlParameter("@Address1", address1)
            Dim p9 As SqlParameter = New SqlParameter("@Address2", address2)
            Dim p10 As SqlParameter = New SqlParameter("@Address3", address3)
            Dim p11 As SqlParameter = New SqlParameter("@City", city)
            Dim p12 As SqlParameter = New SqlParameter("@Province", province)
            Dim p13 As SqlParameter = New SqlParameter("@Country", country)
            Dim p14 As SqlParameter = New SqlParameter("@PostalCode", postalCode)
            Dim p15 As SqlParameter = New SqlParameter("@Fax", fax)
            Dim p16 As SqlParameter = New SqlParameter("@Phone", phone)
            Dim p17 As SqlParameter = New SqlParameter("@EMail", email)

            cmd.Parameters.AddRange(New SqlParameter() {p0, p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12,
                                                        p13, p14, p15, p16, p17})
            con.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            If rdr.Read Then
                res = CInt(rdr(0))
            End If
            rdr.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical Or vbOKOnly)
        Finally
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
            con.Dispose()
        End Try

        Return res
    End Function
End Class
