Imports System.ComponentModel
Imports PtDataAdaptor

''' <summary>
''' The bar above PatientView and PTExplorer: finds a patient by what the user types (file number,
''' abbreviation, identifier, then name), lists the user's own patients and starts the new-patient
''' wizard. A patient found sets SelectedPatientID and raises PatientSelected.
''' </summary>
Friend Class PatientSearchBar
    Inherits UserControl

    Public Event PatientSelected As EventHandler

    Friend WithEvents txtSearch As New TextBox
    Private WithEvents btnSearch As New Button
    Private WithEvents btnMyPatients As New Button
    Private WithEvents btnNewPatient As New Button
    Private ReadOnly lblSearch As New Label

    Private _canAddNewPatient As Boolean = True

    Public Sub New()
        lblSearch.Text = "Patient:"
        lblSearch.AutoSize = True
        lblSearch.Location = New Point(6, 8)
        txtSearch.Location = New Point(60, 5)
        txtSearch.Width = 200
        btnSearch.Text = "Search"
        btnSearch.Location = New Point(266, 4)
        btnMyPatients.Text = "My Patients"
        btnMyPatients.Location = New Point(346, 4)
        btnMyPatients.Width = 90
        btnNewPatient.Text = "New Patient"
        btnNewPatient.Location = New Point(442, 4)
        btnNewPatient.Width = 90
        Me.Controls.AddRange(New Control() {lblSearch, txtSearch, btnSearch, btnMyPatients, btnNewPatient})
        Me.Height = 34
    End Sub

    <DefaultValue(GetType(String), "")>
    Public Property ConnectionString As String = ""

    Public Property SelectedPatientID As Integer

    Public Property CanAddNewPatient As Boolean
        Get
            Return _canAddNewPatient
        End Get
        Set(value As Boolean)
            _canAddNewPatient = value
            btnNewPatient.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Raises PatientSelected again for the current patient, so the host reloads it.
    ''' </summary>
    Public Sub ResendSelectedPatient()
        RaiseEvent PatientSelected(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the new-patient wizard; the patient it saved becomes the selected one.
    ''' </summary>
    Public Sub AddNewPatient()
        If Not CanAddNewPatient Then Exit Sub
        Using f As New NewPtWizard
            If f.ShowDialog() = DialogResult.OK AndAlso f.PatientID > 0 Then
                SelectPatient(f.PatientID)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Tries the text as a file number, an abbreviation and an identifier, then as a name. Several
    ''' name matches are offered in PickupPatientDialog. Returns the patient found, or 0.
    ''' </summary>
    Public Function Search(ByVal text As String) As Integer
        Dim value As String = text.Trim
        If value.Length = 0 Then Return 0
        Dim inst As Short = CShort(g_HomeInstitutionID)
        Dim id As Integer = PTDemographics.SearchPatientByFileNo(value, ConnectionString, g_UserID, inst)
        If id = 0 Then id = PTDemographics.SearchPatientByPatientAbbrev(value, ConnectionString, g_UserID, inst)
        If id = 0 Then id = PTDemographics.SearchPatientByIdentifier(value, ConnectionString, g_UserID, inst)
        If id = 0 Then
            Dim dt As DataTable = PTDemographics.SearchPatientByFullName(value, ConnectionString, g_UserID, inst)
            If dt.Rows.Count = 1 Then
                id = CInt(dt.Rows(0)("PatientID"))
            ElseIf dt.Rows.Count > 1 Then
                Using f As New PickupPatientDialog With {.DataSource = dt}
                    If f.ShowDialog() = DialogResult.OK Then id = f.SelectedPatientID
                End Using
            End If
        End If
        If id > 0 Then
            SelectPatient(id)
        Else
            MsgBox(String.Format("No patient found for ""{0}"".", value), MsgBoxStyle.Information)
        End If
        Return id
    End Function

    Private Sub SelectPatient(ByVal patientID As Integer)
        SelectedPatientID = patientID
        RaiseEvent PatientSelected(Me, EventArgs.Empty)
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Search(txtSearch.Text)
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Search(txtSearch.Text)
        End If
    End Sub

    Private Sub btnMyPatients_Click(sender As Object, e As EventArgs) Handles btnMyPatients.Click
        Using f As New MyPatientsForm With {.UserID = g_UserID}
            If f.ShowDialog() = DialogResult.OK AndAlso f.SelectedPatientID > 0 Then
                SelectPatient(f.SelectedPatientID)
            End If
        End Using
    End Sub

    Private Sub btnNewPatient_Click(sender As Object, e As EventArgs) Handles btnNewPatient.Click
        AddNewPatient()
    End Sub

    Private Sub PatientSearchBar_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        txtSearch.Focus()
    End Sub
End Class
