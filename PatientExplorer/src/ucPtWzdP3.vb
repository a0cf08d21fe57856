Imports PtDataAdaptor

''' <summary>
''' New-patient wizard page 2: search by last and first name. Picking a row of the result sets
''' PatientID and raises PatientSelected; with no pick PatientID stays 0 and the typed names seed a
''' new record.
''' </summary>
Friend Class ucPtWzdP3
    Inherits UserControl

    ''' <summary>
    ''' Raised only from a grid row click, after PatientID has been set, so a handler can read
    ''' PatientID straight away.
    ''' </summary>
    Public Event PatientSelected As EventHandler

    Private ReadOnly lblTitle As New Label
    Private ReadOnly lblLastName As New Label
    Private ReadOnly lblFirstName As New Label
    Friend WithEvents txtLastName As New TextBox
    Friend WithEvents txtFirstName As New TextBox
    Private WithEvents btnSearch As New Button
    ''' <summary>
    ''' The grid is bound to the DataTable that the name search returns, so each row's DataBoundItem
    ''' is a DataRowView, and the click handler relies on that.
    ''' </summary>
    Private WithEvents dgvPatients As New DataGridView

    Public Sub New()
        lblTitle.Text = "Search the patient by name. Pick the patient if listed, or click Next to register a new one."
        lblTitle.SetBounds(12, 12, 460, 30)
        lblLastName.Text = "Last name:"
        lblLastName.SetBounds(12, 52, 80, 20)
        txtLastName.SetBounds(96, 50, 150, 20)
        lblFirstName.Text = "First name:"
        lblFirstName.SetBounds(12, 78, 80, 20)
        txtFirstName.SetBounds(96, 76, 150, 20)
        btnSearch.Text = "Search"
        btnSearch.SetBounds(256, 74, 80, 23)
        With dgvPatients
            .SetBounds(12, 106, 460, 200)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            ' Read-only, with no added or deleted rows and one full row per selection, so a single
            ' click on a cell identifies exactly one patient.
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End With
        Me.Controls.AddRange(New Control() {lblTitle, lblLastName, txtLastName, lblFirstName, txtFirstName, btnSearch, dgvPatients})
    End Sub

    Public Property PatientID As Integer

    Public Property LastName As String
        Get
            ' Reads are trimmed, so spaces typed around a name never reach the search; the setter
            ' stores the text exactly as given.
            Return txtLastName.Text.Trim
        End Get
        Set(value As String)
            txtLastName.Text = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return txtFirstName.Text.Trim
        End Get
        Set(value As String)
            txtFirstName.Text = value
        End Set
    End Property

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Reset first so that a patient picked from an earlier result list does not stay selected
        ' while the grid shows a new list.
        PatientID = 0
        Dim name As String = DalviZo.PatientInfoDataGroup.BuildFullName(LastName, FirstName, "")
        ' Uses the global connection string and the user's home institution, narrowed to Short as
        ' the search requires.
        dgvPatients.DataSource = PTDemographics.SearchPatientByFullName(name, g_ConnectionString, g_UserID, CShort(g_HomeInstitutionID))
        ' A freshly bound DataGridView selects its first row by default; clearing it means nothing
        ' looks picked until the user clicks.
        dgvPatients.ClearSelection()
    End Sub

    Private Sub txtName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtLastName.KeyDown, txtFirstName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops Enter from going on to the form, and PerformClick runs the
            ' same handler as the button, so both start the same search.
            e.SuppressKeyPress = True
            btnSearch.PerformClick()
        End If
    End Sub

    Private Sub dgvPatients_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPatients.CellClick
        ' A RowIndex of -1 is the column header, which holds no patient.
        If e.RowIndex >= 0 Then
            PatientID = CInt(CType(dgvPatients.Rows(e.RowIndex).DataBoundItem, DataRowView).Row("PatientID"))
            RaiseEvent PatientSelected(Me, EventArgs.Empty)
        End If
    End Sub
End Class
