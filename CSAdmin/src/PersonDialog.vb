' Edits one person record in a form bound to ATPersonDataSet, or creates a new one. PersonID must
' be set before the form loads, because Load fills the dataset by that ID and a non-positive value
' selects the new-person path. On OK, empty display names are filled from the name fields and
' pending edits are committed to the bound row. An existing person is then saved through
' TableAdapterManager, while a new person is inserted directly from the text boxes by AddNewPerson
' after a duplicate-name check. The dialog closes with OK unless the save throws, in which case
' _updateFailed keeps it open.
Imports System.Data.SqlClient
Imports CydaLin
Imports CSError
Imports CSUser


Friend Class PersonDialog
    Private _isNew As Boolean
    ''' <summary>
    ''' Reset and set by DoUpdate, and read by btnOK_Click right after DoUpdate returns.
    ''' </summary>
    Private _updateFailed As Boolean

    Private _PersonID As Integer

    Public Property PersonID() As Integer
        Get
            Return _PersonID
        End Get
        Set(ByVal Value As Integer)
            _PersonID = Value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Rebuilds the display name when it is empty, or when a physician code longer than one
        ' character is present and the name has no "#". For example, code "12345" with the name
        ' "Smith, John" gets rebuilt. A name that already contains "#" is kept.
        If DisplayNameTextBox.Text.Length = 0 Or (PhysicianCodeTextBox.Text.Trim.Length > 1 And DisplayNameTextBox.Text.IndexOf("#") < 0) Then
            DisplayNameTextBox.Text = ATPersonDataSet.BuildDisplayName(PersonLastNameTextBox.Text, PersonFirstNameTextBox.Text, PersonMiddleNameTextBox.Text, PhysicianCodeTextBox.Text)
        End If
        If ShortDisplayNameTextBox.Text.Length = 0 Then
            ShortDisplayNameTextBox.Text = ATPersonDataSet.BuildShortDisplayName(PersonLastNameTextBox.Text, PersonFirstNameTextBox.Text, PersonMiddleNameTextBox.Text, PhysicianCodeTextBox.Text)
        End If

        ' Validate and EndEdit push typed values into the bound row, so HasChanges sees them
        ' before the save decision.
        Me.Validate()

        ATPersonBindingSource.EndEdit()
        ' A non-positive PersonID means a new person. That path inserts from the controls and does
        ' not go through UpdateAll.
        If PersonID > 0 Then
            If Me.ATPersonDataSet.HasChanges Then
                DoUpdate()
                ' Only a failed update stops the close. The add path always ends with OK, even
                ' when the user declines the duplicate prompt.
                If _updateFailed Then Return
            End If
        Else
            AddNewPerson()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub PersonDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If PersonID > 0 Then
            Me.ATPersonTableAdapter.FillByID(Me.ATPersonDataSet.ATPerson, PersonID, My.Settings.UserID, My.Settings.HomeInstitutionID)
            _isNew = False
        Else
            Me.ATPersonTableAdapter.FillByID(Me.ATPersonDataSet.ATPerson, -2, My.Settings.UserID, My.Settings.HomeInstitutionID)
            ATPersonDataSet.AddNew()
            _isNew = True
        End If

        ' Applies the physician-code rules for the person type of the loaded or new row.
        EnablePhysicianCodeBox()

    End Sub

    Private Sub DoUpdate()
        _updateFailed = False
        Try
            ' Errors are shown, not rethrown; the flag keeps the dialog open.
            Me.TableAdapterManager.UpdateAll(Me.ATPersonDataSet)
        Catch ex As Exception
            _updateFailed = True
            CSErrorHandler.Show(ex)
        End Try
    End Sub


    Private Sub AddNewPerson()
        Dim personTypeID As Integer
        Dim doInsert As Boolean

        ' The result is used as a count of same-name persons. Zero inserts without asking, 1 gets
        ' the singular message, and anything higher has the count shown in the prompt.
        personTypeID = ATPersonDataSet.IsPersonExisted(PersonFirstNameTextBox.Text, PersonLastNameTextBox.Text, PersonMiddleNameTextBox.Text)
        If personTypeID > 0 Then
            Dim msg As String

            If personTypeID = 1 Then
                msg = "There is a person with same name already existed in the person list. Do you want to add a new one?"
            Else
                msg = String.Format("There are {0} persons with same name aleady existed in the person list. Do you want to add a new one?", personTypeID)
            End If

            If MessageBox.Show(msg, "Existing person", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                doInsert = True
            End If
        Else
            doInsert = True
        End If

        If doInsert Then
            ' Arguments come straight from the controls plus the current user and home institution
            ' settings. The argument order must match the adapter's Insert parameters.
            ATPersonTableAdapter.Insert(
            ctlPersonType.Value,
            PhysicianCodeTextBox.Text,
            PersonTitleTextBox.Text,
            PersonFirstNameTextBox.Text,
            PersonLastNameTextBox.Text,
            PersonMiddleNameTextBox.Text,
            DisplayNameTextBox.Text,
            ShortDisplayNameTextBox.Text,
            Address1TextBox.Text,
            Address2TextBox.Text,
            Address3TextBox.Text,
            CityTextBox.Text,
            ProvinceTextBox.Text,
            CountryTextBox.Text,
            PostalCodeTextBox.Text,
            FaxTextBox.Text,
            PhoneTextBox.Text,
            EMailTextBox.Text,
            RowIsActiveCheckBox.Checked,
            chkAddressLocked.Checked,
            My.Settings.UserID,
            My.Settings.HomeInstitutionID)
        End If

    End Sub

    Private Sub PersonLastNameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PersonLastNameTextBox.TextChanged
        ' OK is only enabled while the last name has non-blank text.
        btnOK.Enabled = PersonLastNameTextBox.Text.Trim.Length > 0
    End Sub

    Private Sub CityTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CityTextBox.GotFocus
        ' The city lookup list is fetched on first focus only. After that, the source is already
        ' CustomSource and the query is skipped.
        If CityTextBox.AutoCompleteSource <> AutoCompleteSource.CustomSource Then
            CityTextBox.AutoCompleteMode = AutoCompleteMode.Suggest
            CityTextBox.AutoCompleteSource = AutoCompleteSource.CustomSource
            CityTextBox.AutoCompleteCustomSource = AutoCompleteResource.GetLookups(SearchTypeEnum.SearchCity, My.Settings.csConnectionString)
        End If
    End Sub

    Private Sub DisplayNameTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayNameTextBox.GotFocus
        ' Fills the field only when it is empty, so manual edits are never overwritten on focus.
        If DisplayNameTextBox.Text.Length = 0 Then
            DisplayNameTextBox.Text = ATPersonDataSet.BuildDisplayName(PersonLastNameTextBox.Text, PersonFirstNameTextBox.Text, PersonMiddleNameTextBox.Text, PhysicianCodeTextBox.Text)
        End If
    End Sub

    Private Sub ShortDisplayNameTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortDisplayNameTextBox.GotFocus
        If ShortDisplayNameTextBox.Text.Length = 0 Then
            ShortDisplayNameTextBox.Text = ATPersonDataSet.BuildShortDisplayName(PersonLastNameTextBox.Text, PersonFirstNameTextBox.Text, PersonMiddleNameTextBox.Text, PhysicianCodeTextBox.Text)
        End If
    End Sub

    Private Sub ctlPersonType_SelectionChanged(sender As Object, e As EventArgs) Handles ctlPersonType.SelectionChanged
        EnablePhysicianCodeBox()
    End Sub

    Private Sub EnablePhysicianCodeBox()
        ' Type 1 allows 5 characters and type 2 allows 10. Any other type clears and disables the
        ' box, so btnOK_Click will not see a stale code when deciding whether to rebuild the
        ' display name.
        If ctlPersonType.Value = 1 Then
            PhysicianCodeTextBox.MaxLength = 5
            PhysicianCodeTextBox.Enabled = True
        ElseIf ctlPersonType.Value = 2 Then
            PhysicianCodeTextBox.MaxLength = 10
            PhysicianCodeTextBox.Enabled = True
        Else
            PhysicianCodeTextBox.Text = ""
            PhysicianCodeTextBox.Enabled = False

        End If
    End Sub
End Class
