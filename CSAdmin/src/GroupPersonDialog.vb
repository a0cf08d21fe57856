' The dialog loads one person's membership in a group, lists the institutions to choose from,
' preselects the stored institution, and saves the choice through a stored procedure when OK is
' pressed. The caller sets PersonID and PersonGroupID, and also PersonName and GroupName for a row
' that does not exist yet, before showing it. On load, OpenGroupPersonItem must run first because
' it sets _institutionID, which is then matched against the items InitInstitutionComboBox adds.
' The save reports success through _saveSucceeded, which btnOK_Click reads to decide whether to
' close.
Imports System.Data.SqlClient
Imports FenraLix


Friend Class GroupPersonDialog
    Private _PersonID As Integer
    Private _PersonGroupID As Integer
    ''' <summary>
    ''' Reset to False by btnOK_Click before each save and set to True only after the save command
    ''' runs without an exception.
    ''' </summary>
    Private _saveSucceeded As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property PersonID() As Integer
        Get
            Return _PersonID
        End Get
        Set(ByVal value As Integer)
            _PersonID = value
        End Set
    End Property

    Public Property PersonGroupID() As Integer
        Get
            Return _PersonGroupID
        End Get
        Set(ByVal value As Integer)
            _PersonGroupID = value
        End Set
    End Property

    ' personName and GroupName are used for dialog boxes with new data.  They are set by the calling program.
    Public Property PersonName() As String = ""

    Public Property GroupName() As String = ""


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The save shows its own errors and does not rethrow them, so the dialog stays open when
        ' the save did not complete.
        _saveSucceeded = False
        AddOrUpdatePersonGroupItem()
        If Not _saveSucceeded Then
            Me.DialogResult = DialogResult.None
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub GroupPersonDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        OpenGroupPersonItem()
        PersonIDLabel.Text = PersonID.ToString
        InitInstitutionComboBox()
        ' If the stored ID is not among the listed institutions, no item is selected and
        ' SelectedIndex stays -1. For example, a stored ID of 7 with only IDs 3 and 5 listed
        ' leaves OK disabled.
        If _institutionID >= 0 Then
            For i = 0 To InstitutionComboBox.Items.Count - 1
                If _institutionID = DirectCast(InstitutionComboBox.Items(i), ItemWithID).ID Then
                    InstitutionComboBox.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            InstitutionComboBox.SelectedIndex = -1
        End If
        ' This runs even when no selection change occurred, since the SelectedIndexChanged handler
        ' does not fire while the index stays -1.
        btnOK.Enabled = InstitutionComboBox.SelectedIndex >= 0
    End Sub

    ''' <summary>
    ''' Holds -1 when no stored row was found. If the lookup throws before this is assigned, it
    ''' keeps its default of 0, and the load step then looks for an institution with ID 0.
    ''' </summary>
    Private _institutionID As Integer

    Private Sub OpenGroupPersonItem()
        Dim cn As New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlCommand(
               "cssp_GetPersonInGroupByID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(
            New SqlParameter("@PersonGroupID", PersonGroupID))
            cmd.Parameters.Add(
            New SqlParameter("@PersonID", PersonID))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            ' Only the first row is read. With no row the dialog shows a new entry: it takes the
            ' names from the caller, marks the row active and leaves no institution chosen.
            If reader.Read Then
                PersonNameLabel.Text = reader.Item("DisplayName").ToString
                GroupNameLabel.Text = reader.Item("GroupName").ToString
                RowIsActiveCheckBox.Checked = CBool(reader.Item("RowIsActive"))
                _institutionID = CInt(reader.Item("InstitutionID"))
            Else
                PersonNameLabel.Text = PersonName
                GroupNameLabel.Text = GroupName
                RowIsActiveCheckBox.Checked = True
                _institutionID = -1
            End If
            reader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' Closing in Finally releases the connection whether or not the read failed.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' This keeps OK enabled only while an institution is chosen, which AddOrUpdatePersonGroupItem
    ''' relies on when it casts SelectedItem.
    ''' </summary>
    Private Sub InstitutionNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles InstitutionComboBox.SelectedIndexChanged
        btnOK.Enabled = InstitutionComboBox.SelectedIndex >= 0
    End Sub

    Private Sub InitInstitutionComboBox()

        Dim cn As New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlCommand(
                "cssp_GetInstitutionByID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(
                New SqlParameter("@InstitutionID", -1))
            cmd.Parameters.Add(
                New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(
                New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            ' Each row becomes an ItemWithID that holds the institution's ID and display name. The
            ' load step matches on that ID.
            Do While reader.Read
                Me.InstitutionComboBox.Items.Add(
                    New ItemWithID(
                    CInt(reader.Item("InstitutionID")),
                    reader.Item("InstitutionName").ToString
                    )
                )
            Loop
            reader.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Sub

    Private Sub AddOrUpdatePersonGroupItem()
        Dim cn As New SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlCommand(
                "cssp_AddOrUpdatePersonGroup", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(
                New SqlParameter("@PersonGroupID", PersonGroupID))
            cmd.Parameters.Add(
                New SqlParameter("@PersonID", PersonID))
            cmd.Parameters.Add(
                New SqlParameter("@InstitutionID", DirectCast(InstitutionComboBox.SelectedItem, ItemWithID).ID))
            cmd.Parameters.Add(New SqlParameter("@RowIsActive", RowIsActiveCheckBox.Checked))
            cmd.Parameters.Add(
                New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(
                New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
            cn.Open()
            cmd.ExecuteNonQuery()
            ' This is set after ExecuteNonQuery returns, so a failure while opening the connection
            ' or running the command leaves the flag False and the dialog open.
            _saveSucceeded = True
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Sub

End Class
