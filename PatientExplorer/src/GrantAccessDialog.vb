' A dialog that grants an institution or an access group access to one case. On load it fills a
' Read-only/Update permission choice, seeds the grant dataset with the caller-set IDs, and reads
' both target lists through stored procedures. The radio buttons swap which list feeds
' GrantToComboBox. OK sends the dataset as XML to one of two grant procedures, and a failure sets
' _grantFailed so the dialog stays open. The five public properties must be set before the form
' loads, because Load copies them into the dataset.
Imports System.Data.SqlClient

Friend Class GrantAccessDialog
    ''' <summary>
    ''' groupList list of itemwithID
    ''' Holding all access groups
    ''' </summary>
    ''' <remarks></remarks>
    Dim _groupList As New List(Of FenraLix.ItemWithID)

    ''' <summary>
    ''' institutionList list of itemwithid
    ''' Holding all institutions in active states
    ''' </summary>
    ''' <remarks></remarks>
    Dim _institutionList As New List(Of FenraLix.ItemWithID)

    ''' <summary>
    ''' Set when the last grant call could not be saved, so the dialog stays open.
    ''' </summary>
    Dim _grantFailed As Boolean

    Public Property CaseID As Integer
    Public Property CaseOwnerID As Integer
    Public Property PatientID As Integer
    Public Property UserID As Integer
    Public Property UserName As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Commits any pending edit in the bound controls, so that GetXml in the grant methods sees
        ' the current values.
        Me.GrantAccessPermissionTableBindingSource.EndEdit()
        ' Cleared on every click, so an earlier failure does not block a retry.
        _grantFailed = False
        If rbtInstitution.Checked Then
            'assign case to institution (HomeInstitutionID)
            GrantAccessToInstitution(CaseID, GrantToComboBox.SelectedValue)
        ElseIf rbtAccessGroup.Checked Then
            ' SelectedValue is the id of the chosen ItemWithID (ValueMember "id") and is narrowed
            ' to Short. Permission "1" (Update) becomes canUpdate True, and any other value
            ' becomes False.
            GrantAccessToGroup(CaseID, GrantToComboBox.SelectedValue, ctlPermission.Value = "1")
        End If
        ' The error has already been shown, so the method returns without closing and the user can
        ' retry or cancel.
        If _grantFailed Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub GrantAccessDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim itemList As New FenraLix.ChoiceItemCollection
        itemList.Add(New FenraLix.ChoiceItem("Read-only", "0"))
        itemList.Add(New FenraLix.ChoiceItem("Update", "1"))
        ctlPermission.ChoiceItems = itemList
        ' New grants default to Read-only ("0").
        ctlPermission.Value = "0"
        Me.GrantAccessDataSet.AddNew(UserID, UserName, PatientID, CaseID, CaseOwnerID)
        'get access group and institution dropdownlist options
        InitAccessGroupDataSource()
        ' Both lists must be filled before the radio is checked below, because CheckedChanged
        ' binds the combo to the already-loaded list.
        InitInstitutionDataSource()
        rbtInstitution.Checked = True

        UserNameLabel.Text = UserName
    End Sub

    Private Sub rbtInstitution_CheckedChanged(sender As Object, e As EventArgs) Handles rbtInstitution.CheckedChanged
        With GrantToComboBox
            If rbtInstitution.Checked Then
                ' The data source is cleared before the members are set and the new list is
                ' assigned, so the combo rebinds from scratch rather than keeping the other list's
                ' items.
                .DataSource = Nothing
                .DisplayMember = "name"
                .ValueMember = "id"
                .DataSource = _institutionList
                ' An empty list leaves SelectedIndex at -1, which keeps OK disabled below.
                If .Items.Count > 0 Then .SelectedIndex = 0
                ' Institution grants send no permission, so the choice is blanked and locked.
                ctlPermission.Value = ""
                ctlPermission.Enabled = False
            End If
        End With

        ' OK is enabled only when the reason is non-blank after trimming and a target is selected.
        ' For example, a reason of "  " trims to length 0 and keeps OK disabled.
        btnOK.Enabled = ReasonToGrantTextBox.Text.Trim.Length > 0 And GrantToComboBox.SelectedIndex >= 0


    End Sub

    ''' <summary>
    ''' Switching radios fires both handlers. The one being unchecked only re-evaluates OK, and the
    ''' one being checked rebinds the combo.
    ''' </summary>
    Private Sub rbtAccessGroup_CheckedChanged(sender As Object, e As EventArgs) Handles rbtAccessGroup.CheckedChanged
        With GrantToComboBox
            If rbtAccessGroup.Checked Then
                .DataSource = Nothing
                .DisplayMember = "name"
                .ValueMember = "id"
                .DataSource = _groupList
                If .Items.Count > 0 Then .SelectedIndex = 0
                ctlPermission.Enabled = True
            End If
        End With
        btnOK.Enabled = ReasonToGrantTextBox.Text.Trim.Length > 0 And GrantToComboBox.SelectedIndex >= 0
    End Sub

    Private Sub ReasonToGrantTextBox_TextChanged(sender As Object, e As EventArgs) Handles ReasonToGrantTextBox.TextChanged
        ' The OK rule is re-evaluated on every edit of the reason.
        btnOK.Enabled = ReasonToGrantTextBox.Text.Trim.Length > 0 And GrantToComboBox.SelectedIndex >= 0

    End Sub

    ''' <summary>
    ''' Reads the group id from column 0 and the name from column 1 by position, appending to
    ''' _groupList. The list is never cleared, so each call adds to it. On error the message is
    ''' shown and the list keeps any rows read so far.
    ''' </summary>
    Private Sub InitAccessGroupDataSource()
        Dim cnn As New SqlConnection(g_ConnectionString)
        Dim dr As SqlDataReader
        Try
            Dim cmdGrp As New SqlCommand("cssp_GetAccessGroups", cnn)
            cmdGrp.CommandType = Data.CommandType.StoredProcedure

            cnn.Open()
            dr = cmdGrp.ExecuteReader
            While dr.Read
                _groupList.Add(New FenraLix.ItemWithID(CInt(dr.Item(0)), dr.Item(1).ToString))
            End While
            dr.Close()
            cmdGrp.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' Runs on both success and failure, so the connection is not left open.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the "ID" and "Name" columns by name into _institutionList. Errors are reported with
    ''' MsgBox rather than CSErrorHandler.
    ''' </summary>
    Private Sub InitInstitutionDataSource()
        Dim cnn As New SqlConnection(g_ConnectionString)
        Dim dr As SqlDataReader
        Try
            Dim cmdInst As New SqlCommand("usp_GetActiveInstitutions", cnn)
            cmdInst.CommandType = Data.CommandType.StoredProcedure
            cnn.Open()
            dr = cmdInst.ExecuteReader
            While dr.Read
                _institutionList.Add(New FenraLix.ItemWithID(CInt(dr.Item("ID")), CStr(dr.Item("Name"))))
            End While
            dr.Close()
            cmdInst.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then cnn.Close()
        End Try

    End Sub
    Private Sub GrantAccessToGroup(caseID As Integer, accessGroupID As Short, canUpdate As Boolean)
        Dim cnn As New SqlConnection(g_ConnectionString)
        Try
            Dim grnAccCmd As New SqlCommand("cssp_GrantAccessToAccessGroup", cnn)
            grnAccCmd.CommandType = Data.CommandType.StoredProcedure
            grnAccCmd.Parameters.Add("@CaseID", SqlDbType.Int, -1)
            grnAccCmd.Parameters("@CaseID").Value = caseID
            grnAccCmd.Parameters.Add("@GroupID", SqlDbType.SmallInt, -1)
            grnAccCmd.Parameters("@GroupID").Value = accessGroupID
            grnAccCmd.Parameters.Add("@CanUpdate", SqlDbType.Bit, -1)
            grnAccCmd.Parameters("@CanUpdate").Value = canUpdate
            grnAccCmd.Parameters.Add("@MetaData", SqlDbType.Xml, -1)
            grnAccCmd.Parameters("@MetaData").Value = Me.GrantAccessDataSet.GetXml
            grnAccCmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            grnAccCmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))
            cnn.Open()
            grnAccCmd.ExecuteNonQuery()
            grnAccCmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
            _grantFailed = True
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub
    Private Sub GrantAccessToInstitution(caseID As Integer, institutionID As Short)
        Dim cnn As New SqlConnection(g_ConnectionString)
        Try
            Dim grnAccCmd As New SqlCommand("cssp_GrantAccessToInstitution", cnn)
            grnAccCmd.CommandType = Data.CommandType.StoredProcedure
            grnAccCmd.Parameters.Add("@CaseID", SqlDbType.Int, -1)
            grnAccCmd.Parameters("@CaseID").Value = caseID
            grnAccCmd.Parameters.Add("@InstitutionID", SqlDbType.SmallInt, -1)
            grnAccCmd.Parameters("@InstitutionID").Value = institutionID
            grnAccCmd.Parameters.Add("@MetaData", SqlDbType.Xml, -1)
            grnAccCmd.Parameters("@MetaData").Value = Me.GrantAccessDataSet.GetXml
            grnAccCmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            grnAccCmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))
            cnn.Open()
            grnAccCmd.ExecuteNonQuery()
            grnAccCmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
            _grantFailed = True
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

End Class
