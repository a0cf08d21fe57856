' Edits one institution record in a dialog. On load it fills the country list, then either reads
' the existing row and its studies (positive InstitutionID) or sets defaults for a new row. Change
' handlers on every input raise a shared _hasChanges flag, which Load clears after filling the
' fields. On OK the dialog validates, then calls the add or update stored procedure; a failure
' sets _saveFailed, which keeps the dialog open, and only after a successful save are the
' institution's studies written.
Imports System.Data.SqlClient
Imports CydaLin.AutoCompleteResource

Friend Class InstitutionDialog

    ' keep track of whether a new institution is being created
    Private _isNew As Boolean


    ' keep track of whether there are unsaved changes
    Private _hasChanges As Boolean

    ' set by Add or Update when saving the institution fails
    Private _saveFailed As Boolean


    ' Get/Set the InstitutionId to display or 0 for a new id to create
    Private _InstitutionID As Short
    ''' <summary>
    ''' Values of 0 or below send OK down the add path, while Load treats only values above 0 as an
    ''' existing row to read.
    ''' </summary>
    Public Property InstitutionID() As Short
        Get
            Return _InstitutionID
        End Get
        Set(ByVal value As Short)
            _InstitutionID = value
        End Set
    End Property


    ' Save changes on OK button click
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles _
        btnOK.Click

        ' force validation on controls losing focus
        Me.Validate()

        ' With no change recorded, nothing is written and the dialog still closes with OK.
        If _hasChanges Then

            ' Reset before each attempt so that a failure from an earlier click does not block the
            ' dialog after a later save succeeds.
            _saveFailed = False
            If InstitutionID <= 0 Then
                ' new institution to add
                AddInstitution()
            Else
                ' institution to update
                UpdateInstitution()
            End If

            ' keep the dialog open when the institution could not be saved
            If _saveFailed Then
                ' Clearing DialogResult stops the form from closing even if the OK button has its
                ' own DialogResult set, and Exit Sub skips both the studies update and Close.
                Me.DialogResult = DialogResult.None
                Exit Sub
            End If

            ' update institution studies
            ' this can only be done after the InstitutionID is known, i.e. Add or Update
            ' institution must be succesful to continue
            If InstitutionID >= 0 Then
                ' AddInstitution does not change InstitutionID, so after an insert the value
                ' tested above is still the one the caller set.
                StudiesListBox.UpdateInstitutionStudies()
            End If

        End If

        ' Add and Update catch and show their own errors, so this line runs only when the
        ' save succeeded or nothing needed saving.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ' abandon changes on cancel button click
    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles _
        btnCancel.Click

        ' Nothing has been written to the database at this point, because writes happen only in
        ' btnOK_Click.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub


    ' populate forms fields
    Private Sub InstitutionDialog_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' Countries must be loaded first, because PopulateInstitution ends by calling
        ' PopulateCountry, which searches the combo box items for the stored ID.
        InitCountries()

        ' update mode if valid InstitutionID
        If InstitutionID > 0 Then
            ' Filling the text boxes, the check box and the country selection, and setting the
            ' new-row default below, all fire the change handlers, which is why _hasChanges is
            ' cleared after this branch.
            PopulateInstitution()
            ' populate Studies listbox
            StudiesListBox.Open(InstitutionID)
        Else
            ' new mode if no InstitutionID
            InstitutionIDLabel1.Text = "(New)"  ' non-localizable
            ' default value for an insert
            RowIsActiveCheckBox.Checked = True
        End If

        ' no changes to save yet
        _hasChanges = False

    End Sub

    ''' <summary>
    ''' Loads the city suggestion list the first time the box gets focus. After AutoCompleteSource
    ''' becomes CustomSource the test fails, so GetLookups is not called again for this dialog
    ''' instance.
    ''' </summary>
    Private Sub CityTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CityTextBox.GotFocus
        If CityTextBox.AutoCompleteSource <> AutoCompleteSource.CustomSource Then
            CityTextBox.AutoCompleteMode = AutoCompleteMode.Suggest
            CityTextBox.AutoCompleteSource = AutoCompleteSource.CustomSource
            CityTextBox.AutoCompleteCustomSource = GetLookups(9, My.Settings.csConnectionString)
        End If
    End Sub

    ' read institution details
    Private Sub PopulateInstitution()

        ' The connection is opened only after the command is built, and the Finally block closes
        ' it whether the read succeeds or throws.
        Dim cn As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        ' This stays -1 when no row is returned or CountryID is null, so PopulateCountry finds no
        ' match (unless an item carries ID -1) and clears the selection.
        Dim countryID As Short = -1 'default for no country selected

        Try

            Dim cmd As New SqlCommand("cssp_GetInstitutionByID", cn)   ' non-localizable
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.Add(New SqlParameter("@InstitutionID", InstitutionID))   ' non-localizable
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))

            cn.Open()

            Dim reader As SqlDataReader = cmd.ExecuteReader

            ' Only the first row is used. If the procedure returns none, the fields keep their
            ' current values and the ID label is not set.
            If reader.Read Then

                InstitutionIDLabel1.Text = InstitutionID.ToString
                InstitutionNameTextBox.Text = reader("InstitutionName").ToString
                InstitutionDisplayNameTextBox.Text = reader("InstitutionDisplayName").ToString
                InstitutionAbbrevTextBox.Text = reader("InstitutionAbbrev").ToString
                InstitutionCodeTextBox.Text = reader("InstitutionCode").ToString
                Address1TextBox.Text = reader("Address1").ToString
                Address2TextBox.Text = reader("Address2").ToString
                CityTextBox.Text = reader("City").ToString
                ProvinceTextBox.Text = reader("Province").ToString
                PostalCodeTextBox.Text = reader("PostalCode").ToString
                If Not IsDBNull(reader("CountryID")) Then
                    countryID = CShort(reader("CountryID"))
                End If
                PhoneTextBox.Text = reader("Phone").ToString
                FaxTextBox.Text = reader("Fax").ToString
                ' CBool throws on a null RowIsActive, and the Catch below turns that into a
                ' message box.
                RowIsActiveCheckBox.Checked = CBool(reader("RowIsActive"))

            End If

            reader.Close()
            cmd.Dispose()

            ' Runs only when the read did not throw. An exception skips it and leaves the country
            ' box as InitCountries left it.
            PopulateCountry(countryID)


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally

            If Not cn Is Nothing Then

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

            End If

        End Try

    End Sub


    ' set country combobox to selected country or blank if no country is selected
    Private Sub PopulateCountry(ByVal countryID As Short)

        ' Linear search in which the first item whose ID equals countryID wins, so when IDs are
        ' duplicated the earliest one is selected.
        For i As Integer = 0 To cboCountry.Items.Count - 1

            If CType(cboCountry.Items.Item(i), FenraLix.ItemWithID).ID = countryID Then
                ' Setting SelectedIndex fires cboCountry_SelectedIndexChanged, which sets
                ' _hasChanges; Load clears the flag afterwards.
                cboCountry.SelectedIndex = i
                Exit Sub
            End If

        Next

        ' no selection
        cboCountry.SelectedIndex = -1

    End Sub


    ' initialize country combobox
    Private Sub InitCountries()

        ' Clearing first keeps a repeated call from duplicating entries.
        cboCountry.Items.Clear()

        Dim cn As SqlConnection = New SqlConnection(My.Settings.csConnectionString)
        Dim cmd As SqlCommand

        Try

            cn.Open()

            cmd = New SqlCommand("cssp_GetCountries", cn)   ' non-localizable
            cmd.CommandType = CommandType.StoredProcedure

            Dim reader As SqlDataReader
            reader = cmd.ExecuteReader()

            While reader.Read

                ' Each item pairs the country ID with its display name; PopulateCountry and both
                ' save methods read the ID back through the same type.
                cboCountry.Items.Add(New FenraLix.ItemWithID _
                                        (CInt(reader("CountryID")), reader("CountryName").ToString))  ' non-localizable

            End While

            reader.Close()
            cmd.Dispose()

        Catch ex As Exception
            ' On failure the list may be empty or partial, so PopulateCountry may select nothing
            ' and a save then sends a null CountryID.
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

        End Try

    End Sub


    ' add new institution
    Private Sub AddInstitution()

        Dim cn As SqlConnection = New SqlConnection(My.Settings.csConnectionString)

        Try

            Dim cmd As New SqlCommand("cssp_AddInstitution", cn)   ' non-localizable
            cmd.CommandType = CommandType.StoredProcedure

            ' InstitutionCode is sent as typed, while the other text fields drop trailing spaces
            ' with TrimEnd.
            cmd.Parameters.Add(New SqlParameter("@InstitutionCode", InstitutionCodeTextBox.Text))
            cmd.Parameters.Add(New SqlParameter("@InstitutionAbbrev", InstitutionAbbrevTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@InstitutionName", InstitutionNameTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@InstitutionDisplayName", InstitutionDisplayNameTextBox.Text.TrimEnd))
            ' @HACode is always sent as an empty string, since the dialog has no field for it.
            cmd.Parameters.Add(New SqlParameter("@HACode", String.Empty))   ' non-localizable
            cmd.Parameters.Add(New SqlParameter("@Address1", Address1TextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Address2", Address2TextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@City", CityTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Province", ProvinceTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@PostalCode", PostalCodeTextBox.Text.TrimEnd))

            ' With no country selected, a database null is sent instead of an ID.
            If cboCountry.SelectedItem Is Nothing Then
                cmd.Parameters.Add(New SqlParameter("@CountryID", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlParameter("@CountryID", CType(cboCountry.SelectedItem, FenraLix.ItemWithID).ID))
            End If

            cmd.Parameters.Add(New SqlParameter("@Phone", PhoneTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Fax", FaxTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@RowIsActive", RowIsActiveCheckBox.Checked)) ' non-localizable
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))

            cn.Open()

            ' No result or generated ID is read back, so InstitutionID is unchanged after the
            ' insert.
            cmd.ExecuteNonQuery()

            cmd.Dispose()

        Catch ex As Exception

            ' The error is shown and flagged, so btnOK_Click skips the studies update
            ' and keeps the dialog open.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            _saveFailed = True

        Finally

            If Not cn Is Nothing Then

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

            End If

        End Try

    End Sub


    ' update existing institution
    Private Sub UpdateInstitution()

        Dim cn As SqlConnection = New SqlConnection(My.Settings.csConnectionString)

        Try

            Dim cmd As New SqlCommand("cssp_UpdateInstitution", cn)   ' non-localizable
            cmd.CommandType = CommandType.StoredProcedure

            ' The parameters match AddInstitution's except for this leading @InstitutionID, which
            ' picks the row to update; when adding a field, keep both lists in step.
            cmd.Parameters.Add(New SqlParameter("@InstitutionID", InstitutionID))
            cmd.Parameters.Add(New SqlParameter("@InstitutionCode", InstitutionCodeTextBox.Text))
            cmd.Parameters.Add(New SqlParameter("@InstitutionAbbrev", InstitutionAbbrevTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@InstitutionName", InstitutionNameTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@InstitutionDisplayName", InstitutionDisplayNameTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@HACode", String.Empty))   ' non-localizable
            cmd.Parameters.Add(New SqlParameter("@Address1", Address1TextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Address2", Address2TextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@City", CityTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Province", ProvinceTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@PostalCode", PostalCodeTextBox.Text.TrimEnd))

            If cboCountry.SelectedItem Is Nothing Then
                cmd.Parameters.Add(New SqlParameter("@CountryID", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlParameter("@CountryID", CType(cboCountry.SelectedItem, FenraLix.ItemWithID).ID))
            End If

            cmd.Parameters.Add(New SqlParameter("@Phone", PhoneTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@Fax", FaxTextBox.Text.TrimEnd))
            cmd.Parameters.Add(New SqlParameter("@RowIsActive", RowIsActiveCheckBox.Checked)) ' non-localizable
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))

            cn.Open()

            cmd.ExecuteNonQuery()

            cmd.Dispose()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' Same failure handling as AddInstitution: btnOK_Click sees the flag and keeps the
            ' dialog open.
            _saveFailed = True

        Finally

            If Not cn Is Nothing Then

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

            End If

        End Try

    End Sub

    ''' <summary>
    ''' One handler serves all eleven text boxes, so any edit, including text set by
    ''' PopulateInstitution, marks the dialog as changed.
    ''' </summary>
    Private Sub InstitutionNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PhoneTextBox.TextChanged, FaxTextBox.TextChanged, ProvinceTextBox.TextChanged, PostalCodeTextBox.TextChanged, _
        InstitutionNameTextBox.TextChanged, InstitutionDisplayNameTextBox.TextChanged, CityTextBox.TextChanged, Address2TextBox.TextChanged, _
        Address1TextBox.TextChanged, InstitutionAbbrevTextBox.TextChanged, InstitutionCodeTextBox.TextChanged

        _hasChanges = True

    End Sub

    ''' <summary>
    ''' This also fires when Load sets the default for a new row, before the flag is reset.
    ''' </summary>
    Private Sub RowIsActiveCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles RowIsActiveCheckBox.CheckedChanged

        _hasChanges = True

    End Sub

    ''' <summary>
    ''' This fires for SelectedIndex changes made in code too, including the -1 set by
    ''' PopulateCountry.
    ''' </summary>
    Private Sub cboCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cboCountry.SelectedIndexChanged

        _hasChanges = True

    End Sub

    ''' <summary>
    ''' A change in the studies selection counts as a change, so OK reaches
    ''' StudiesListBox.UpdateInstitutionStudies even when no institution field was edited, and that
    ''' path also reruns the add or update.
    ''' </summary>
    Private Sub StudiesListBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudiesListBox.SelectedValueChanged

        _hasChanges = True

    End Sub

End Class
