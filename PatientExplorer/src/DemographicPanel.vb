' Shows one patient's demographic record in a panel of input controls, lets the user edit it and
' saves it back through a PTDemographics data object. OpenPatientID must run first: it loads an
' existing patient or starts a new one and copies every field into the controls, and Save later
' copies the controls back and writes them. Edits to the required fields raise
' PatientDemographicsCompleted so a host can enable or disable its own actions. Per-control
' Validating handlers hold focus on bad file numbers, unlikely birth dates and abbreviations
' already used in the home institution.
Imports CSError
Imports System.Data.SqlClient
Imports PtDataAdaptor
Imports System.Text.RegularExpressions
Imports CydaLin
Imports System.ComponentModel

Friend Class DemographicPanel

#Region "Event"

    ''' <summary>
    ''' Raised by ValidateCompleteState after each edit to a watched control, carrying the current
    ''' RequiredFieldsCompleted result.
    ''' </summary>
    Public Event PatientDemographicsCompleted As EventHandler(Of PTDemographicCompletedEventArgs)

#End Region

#Region "Fields"

    ''' <summary>
    ''' The single patient record this panel edits: OpenPatientID fills it from the database or as a
    ''' new record, and Save writes the controls into it before persisting.
    ''' </summary>
    Private ReadOnly _ptDataSource As New PtDataAdaptor.PTDemographics

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set by OpenPatientID and replaced by the id AddOrUpdatePatient returns on Save; the
    ''' abbreviation check excludes this id.
    ''' </summary>
    Public Property PatientID() As Integer

    Public Property IsNew As Boolean

    Public Property Identifier As String
        Get
            Return Me.IdentifierTextBox.Text
        End Get
        Set(value As String)
            ' A Nothing value becomes an empty string before it reaches the data source.
            Dim id As String = ""
            If value IsNot Nothing Then
                id = value
            End If
            _ptDataSource.Identifier = id
            ' The text box shows the identifier as the data source holds it after assignment, not
            ' the raw value passed in.
            Me.IdentifierTextBox.Text = _ptDataSource.Identifier
        End Set
    End Property

    Public Property LastName As String
        Get
            Return Me.LastNameTextBox.Text
        End Get
        Set(value As String)
            Me.LastNameTextBox.Text = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return Me.FirstNameTextBox.Text
        End Get
        Set(value As String)
            Me.FirstNameTextBox.Text = value
        End Set
    End Property

#End Region

#Region "Public Function"

    Public Sub OpenPatientID(ByVal patientID As Integer)

        Try

            Me.PatientID = patientID

            ' The country suggestion list is fetched once per panel instance, on the first patient
            ' opened.
            If Not (_autoCompleteSourceLoaded) Then

                LoadAutoCompleteSource()
                _autoCompleteSourceLoaded = True

            End If

            ' A positive id opens that stored patient; zero or a negative id starts a new record
            ' for the home institution.
            If (patientID > 0) Then

                _ptDataSource.OpenPatient(patientID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
                Me.IsNew = False

            Else

                _ptDataSource.AddNewPatient(g_HomeInstitutionID)
                Me.IsNew = True

            End If

            Me.LastNameTextBox.Text = _ptDataSource.LastName
            Me.FirstNameTextBox.Text = _ptDataSource.FirstName
            Me.MiddleNameTextBox.Text = _ptDataSource.MiddleName
            Me.FullNameTextBox.Text = _ptDataSource.FullName
            Me.SexOptions.Value = _ptDataSource.Sex
            Me.BirthDateDateTimePicker.Text = _ptDataSource.BirthDate
            Me.StreetTextBox.Text = _ptDataSource.Street
            Me.CityTextBox.Text = _ptDataSource.City
            Me.ProvinceTextBox.Text = _ptDataSource.Province
            Me.CountryTextBox.Text = _ptDataSource.Country
            Me.PostalCodeTextBox.Text = _ptDataSource.PostalCode
            Me.HomePhoneTextBox.Text = _ptDataSource.HomePhone
            Me.WorkPhoneTextBox.Text = _ptDataSource.WorkPhone
            Me.CellPhoneTextBox.Text = _ptDataSource.CellPhone
            Me.EMailTextBox.Text = _ptDataSource.Email
            Me.IdentifierTextBox.Text = _ptDataSource.Identifier
            Me.PatientAbbrevTextbox.Text = _ptDataSource.PatientAbbrev
            Me.FileNoTextbox.Text = _ptDataSource.FileNo
            ' Done after the country text is filled so the postal code box takes its format from
            ' the loaded country.
            Me.PostalCodeTextBox.Country = CountryTextBox.Text.Trim

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers get no signal that loading
            ' failed.
            CSErrorHandler.Show(ex)
        End Try

    End Sub

    Public Function Save() As Boolean

        ' And, not AndAlso, so RequiredFieldsCompleted is evaluated even when PerformValidating
        ' fails.
        If PerformValidating() And RequiredFieldsCompleted Then

            _ptDataSource.LastName = Me.LastNameTextBox.Text
            _ptDataSource.FirstName = Me.FirstNameTextBox.Text
            _ptDataSource.MiddleName = Me.MiddleNameTextBox.Text
            _ptDataSource.FullName = Me.FullNameTextBox.Text
            _ptDataSource.Sex = Me.SexOptions.Value
            _ptDataSource.BirthDate = Me.BirthDateDateTimePicker.Text
            _ptDataSource.Street = Me.StreetTextBox.Text
            _ptDataSource.City = Me.CityTextBox.Text
            _ptDataSource.Province = Me.ProvinceTextBox.Text
            _ptDataSource.Country = Me.CountryTextBox.Text
            _ptDataSource.PostalCode = Me.PostalCodeTextBox.Text
            _ptDataSource.HomePhone = Me.HomePhoneTextBox.Text
            _ptDataSource.WorkPhone = Me.WorkPhoneTextBox.Text
            _ptDataSource.CellPhone = Me.CellPhoneTextBox.Text
            _ptDataSource.Email = Me.EMailTextBox.Text
            _ptDataSource.Identifier = Me.IdentifierTextBox.Text
            _ptDataSource.PatientAbbrev = Me.PatientAbbrevTextbox.Text
            _ptDataSource.FileNo = Me.FileNoTextbox.Text

            ' Keeping the returned id means a new patient is updated, not added again, on the next
            ' Save.
            Me.PatientID = _ptDataSource.AddOrUpdatePatient(g_ConnectionString, g_UserID, g_HomeInstitutionID)

            Return True

        End If

    End Function

    ''' <summary>
    ''' Checks the same fields as PerformValidating plus the birth date range and the file number
    ''' pattern, but sets no error marks, so it can run on every keystroke.
    ''' </summary>
    Public ReadOnly Property RequiredFieldsCompleted() As Boolean
        Get

            If Me.LastNameTextBox.Text.Trim.Length = 0 Then
                Return False
            End If

            If Me.FirstNameTextBox.Text.Trim.Length = 0 Then
                Return False
            End If

            If Me.PatientAbbrevTextbox.Text.Trim.Length < 3 Then
                Return False
            End If

            If Me.BirthDateDateTimePicker.HasDate Then

                Dim bd = Me.BirthDateDateTimePicker.DateValue

                ' The birth date must be on or after the literal 1/1/1860 and not later than now.
                If CDate(bd) < "1/1/1860" Or CDate(bd) > Date.Now Then
                    Return False
                End If

            Else
                Return False
            End If

            If Me.SexOptions.Value.Trim.Length = 0 Then
                Return False
            End If

            If Me.FileNoTextbox.Text.Trim.Length < 4 Then
                Return False
            End If

            If Not IsFileNo(Me.FileNoTextbox.Text.Trim) Then
                Return False
            End If

            Return True
        End Get
    End Property

#End Region

#Region "Private Sub"

    Private _autoCompleteSourceLoaded As Boolean

    ''' <summary>
    ''' Only the Country field gets suggestions.
    ''' </summary>
    Private Sub LoadAutoCompleteSource()

        Me.SetCountryAutoCompleteSource()

    End Sub

    Private Sub SetCountryAutoCompleteSource()

        Try

            With Me.CountryTextBox

                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.CustomSource

                ' Suggestions come from the database, so opening the first patient needs a working
                ' connection; a failure is shown and leaves the box without suggestions.
                .AutoCompleteCustomSource = AutoCompleteResource.GetCountries(g_ConnectionString)

            End With

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stops at the first empty or short field, in the order last name, first name, abbreviation,
    ''' file number, birth date, sex, so marks on later fields keep their previous state. It does
    ''' not check the file number pattern or the birth date range.
    ''' </summary>
    Private Function PerformValidating() As Boolean

        If Me.LastNameTextBox.Text.Trim.Length = 0 Then

            Me.ErrorProvider1.SetError(Me.LastNameTextBox, My.Resources.B041)
            Return False

        Else
            Me.ErrorProvider1.SetError(Me.LastNameTextBox, "")
        End If

        If Me.FirstNameTextBox.Text.Trim.Length = 0 Then

            Me.ErrorProvider1.SetError(Me.FirstNameTextBox, My.Resources.B042)
            Return False

        Else

            Me.ErrorProvider1.SetError(Me.FirstNameTextBox, "")
        End If

        If Me.PatientAbbrevTextbox.Text.Trim.Length < 3 Then

            Me.ErrorProvider1.SetError(Me.PatientAbbrevTextbox, My.Resources.B043)
            Return False

        Else

            Me.ErrorProvider1.SetError(Me.PatientAbbrevTextbox, "")
        End If

        If Me.FileNoTextbox.Text.Trim.Length < 4 Then

            Me.ErrorProvider1.SetError(Me.FileNoTextbox, My.Resources.B044)
            Return False

        Else

            Me.ErrorProvider1.SetError(Me.FileNoTextbox, "")

        End If

        If Not Me.BirthDateDateTimePicker.HasDate Then

            Me.ErrorProvider1.SetError(Me.BirthDateDateTimePicker, My.Resources.B048)
            Return False

        Else

            Me.ErrorProvider1.SetError(Me.BirthDateDateTimePicker, "")

        End If

        If Me.SexOptions.Value.Trim.Length = 0 Then

            Me.ErrorProvider1.SetError(Me.SexOptions, My.Resources.B049)
            Return False

        Else
            Me.ErrorProvider1.SetError(Me.SexOptions, "")
        End If

        Return True
    End Function

    Private Sub ValidateCompleteState()
        ' Comeleted is the event args property name as declared.
        RaiseEvent PatientDemographicsCompleted(Me,
                                                New PTDemographicCompletedEventArgs With {.Comeleted = Me.RequiredFieldsCompleted})
    End Sub

    Private Sub BirthDateDateTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles BirthDateDateTimePicker.ValueChanged

        ValidateCompleteState()
    End Sub

    Private Sub PostalCodeTextBox_CountryChanged(sender As Object, e As EventArgs) Handles PostalCodeTextBox.CountryChanged

        ' Only the label text changes; the postal code box decides CodeType from the country it
        ' was given.
        If PostalCodeTextBox.CodeType = FenraLix.PostalCodeBox.PostalCodeTypes.Zip Then

            Me.lblPostalCode.Text = "Zip Code:"

        Else

            Me.lblPostalCode.Text = "Postal Code:"

        End If

    End Sub

    ''' <summary>
    ''' Runs after the Country field passes validation, so the postal code format follows the
    ''' country the user typed.
    ''' </summary>
    Private Sub CountryTextBox_Validated(sender As Object, e As EventArgs) Handles CountryTextBox.Validated

        Me.PostalCodeTextBox.Country = CountryTextBox.Text.Trim

    End Sub

    Private Sub FileNoTextbox_Validating(sender As Object, e As CancelEventArgs) Handles FileNoTextbox.Validating

        ' An empty field is let through so the user can leave it; a field of only spaces is not
        ' empty here and then fails the trimmed length check.
        If (Me.FileNoTextbox.Text.Length > 0) Then

            If Me.FileNoTextbox.Text.Trim.Length < 4 Then

                MsgBox("Invalid file number, please enter again.", vbCritical)

                ' Cancelling keeps focus in the file number box until the value is fixed or
                ' cleared.
                e.Cancel = True

                Return

            End If

            If Not IsFileNo(Me.FileNoTextbox.Text.Trim) Then

                MsgBox("Invalid file number, please enter again.", vbCritical)

                e.Cancel = True

                Return

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns False for Nothing or empty, since no Return runs. Four characters must be four
    ''' digits, e.g. "1234" passes and "AB12" fails. Any other length needs optional uppercase
    ''' letters followed by exactly seven digits, e.g. "AB1234567" passes and "12345" fails.
    ''' </summary>
    Private Function IsFileNo(ByVal value As String) As Boolean

        If Not String.IsNullOrEmpty(value) Then

            If value.Length = 4 Then
                Dim r = New Regex("^[0-9]{4}$")
                Return r.IsMatch(value)
            Else
                Dim r = New Regex("^[A-Z]*[0-9]{7}$")
                Return r.IsMatch(value)
            End If

        End If

    End Function

    Private Sub FullNameTextBox_GotFocus(sender As Object, e As EventArgs) Handles FullNameTextBox.GotFocus

        ' The full name is built only while the box is empty, so a name the user typed or loaded
        ' is never overwritten.
        If Me.FullNameTextBox.Text.Length = 0 Then

            If Me.LastNameTextBox.Text.Length > 0 And Me.FirstNameTextBox.Text.Length > 0 Then
                Me.FullNameTextBox.Text = DalviZo.PatientInfoDataGroup.BuildFullName(Me.LastNameTextBox.Text, Me.FirstNameTextBox.Text, Me.MiddleNameTextBox.Text)
            End If

        End If

    End Sub

    Private Sub BirthDateDateTimePicker_Validating(sender As Object, e As CancelEventArgs) Handles BirthDateDateTimePicker.Validating

        If Me.BirthDateDateTimePicker.HasDate Then

            Dim bd = Me.BirthDateDateTimePicker.DateValue

            ' Today or a future date is refused outright, with no option to accept.
            If CDate(bd) >= Date.Today Then
                MsgBox(My.Resources.B045, vbCritical)
                e.Cancel = True
                Exit Sub
            End If

            ' DateDiff counts calendar year boundaries, so the age is reduced by one when the
            ' birthday has not yet come this year. Born in December and checked in June 24
            ' calendar years later: DateDiff gives 24, adding 24 years lands after today, so the
            ' age becomes 23.
            Dim knownAge As Integer = CInt(DateDiff(DateInterval.Year, CDate(bd), Date.Today))
            If CDate(bd).AddYears(knownAge) > Date.Today Then
                knownAge -= 1
            End If

            ' Ages of 10 or less or 100 or more are suspicious but possible, so the user confirms;
            ' Yes accepts the date and No keeps focus in the picker.
            If knownAge <= 10 Or knownAge >= 100 Then

                If MsgBox(String.Format(My.Resources.B046, knownAge), vbQuestion + vbYesNo) = MsgBoxResult.Yes Then

                Else
                    e.Cancel = True

                End If
            End If

        End If

    End Sub

    Private Sub PatientAbbrevTextbox_Validating(sender As Object, e As CancelEventArgs) Handles PatientAbbrevTextbox.Validating

        Dim exists As Boolean
        ' Leading and trailing spaces are trimmed before the lookup, so " ABC " is checked as
        ' "ABC".
        Dim abbrev = Me.PatientAbbrevTextbox.Text.Trim

        If Not abbrev.Length = 0 Then

            Using cn As New SqlConnection(g_ConnectionString)

                Try

                    Using cmd As New SqlCommand("usp_IsPatientAbbrevExists", cn) With {.CommandType = CommandType.StoredProcedure}

                        cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", abbrev))
                        cmd.Parameters.Add(New SqlParameter("@Institution", g_HomeInstitutionID))
                        ' Excluding the current patient lets a patient keep their own abbreviation
                        ' when edited.
                        cmd.Parameters.Add(New SqlParameter("@ExcludePatientID", Me.PatientID))

                        cn.Open()

                        Dim reader = cmd.ExecuteReader

                        ' Any row returned by the procedure counts as the abbreviation being
                        ' taken.
                        If reader.Read() Then

                            exists = True

                        End If

                        reader.Close()

                    End Using

                Catch ex As Exception
                    ' On a database error the message is shown and exists stays False, so the
                    ' field is not held.
                    CSErrorHandler.Show(ex)
                Finally
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                End Try

            End Using

        End If

        ' Focus stays on the abbreviation until the user enters one not used by another patient of
        ' the home institution.
        If exists Then
            MsgBox(String.Format(My.Resources.B056, abbrev), vbInformation)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' One handler for all four text fields that RequiredFieldsCompleted reads, so the completion
    ''' state is re-sent after every keystroke.
    ''' </summary>
    Private Sub LastNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles LastNameTextBox.TextChanged, FirstNameTextBox.TextChanged, FileNoTextbox.TextChanged, PatientAbbrevTextbox.TextChanged
        ValidateCompleteState()
    End Sub

    Private Sub SexOptions_ValueChanged(sender As Object, e As EventArgs) Handles SexOptions.ValueChanged
        ValidateCompleteState()
    End Sub

#End Region

End Class
