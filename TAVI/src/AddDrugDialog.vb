' Runs a modal dialog that adds or edits one medication entry: name, dosage, units, frequency,
' route and start date. The caller sets the public properties before showing it. Load fills the
' units and route lists, then switches to edit mode when a drug name was supplied and copies the
' stored values into the controls. When the name field loses focus, the name is looked up through
' a stored procedure, and an unknown name must be classified in a second dialog and saved before
' focus can leave the field. OK copies the control values back into the properties only after
' every required field passes, so the caller reads them after a DialogResult of OK.
Imports CydaLin

Friend Class AddDrugDialog
    Private _init As Boolean
    Private _frequencyID As Short
    Private _unitsID As Short

    Public Property CanEdit As Boolean
    Public Property Dosage As String
    ''' <summary>
    ''' Reads and writes the text box directly, so a name set before the dialog is shown is already
    ''' in the control when Load runs and decides edit mode from it.
    ''' </summary>
    Public Property DrugName As String
        Get
            Return txtDrugName.Text
        End Get
        Set(value As String)
            txtDrugName.Text = value
        End Set
    End Property
    Public Property Frequency As String = ""
    ''' <summary>
    ''' Locks only the name text box; the detail fields are disabled through CanEdit instead.
    ''' </summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return txtDrugName.ReadOnly
        End Get
        Set(value As Boolean)
            txtDrugName.ReadOnly = value
        End Set
    End Property
    Public Property Route As String = ""
    Public Property StartDate As String = ""
    Public Property Units As String = ""

    Public Property DrugNameSource As AutoCompleteStringCollection
 
    Private Sub btnOK_Click(sender As Object, e As EventArgs) _
            Handles btnOK.Click
        ' The other properties are overwritten only when validation passes, so a failed or
        ' cancelled attempt leaves the caller's values as they were.
        If ValidateForm() Then
            DrugName = txtDrugName.Text
            Dosage = txtDosage.Text
            Frequency = cboFrequency.Text
            Units = cboUnits.Text
            Route = cboRoute.Text
            StartDate = ctlStartDate.Text
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) _
            Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub AddDrugDialog_Load(sender As Object, e As EventArgs) _
            Handles MyBase.Load
        ' The lists are filled before the saved values are applied, so in edit mode the stored
        ' units and route replace the defaults these routines select.
        InitUnits()
        InitRoute()

        With txtDrugName
            .AutoCompleteCustomSource = DrugNameSource
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = AutoCompleteSource.CustomSource
        End With
        If DrugName.Length > 0 Then
            txtDrugName.Text = DrugName
            Text = "Edit Medication Dialog"
            ' Enabling may put the current month into an empty start date, but the stored start
            ' date assigned just after replaces it.
            EnableDetailPanel(True)
            txtDosage.Text = Dosage
            cboFrequency.Text = Frequency
            cboUnits.Text = Units
            cboRoute.Text = Route
            ctlStartDate.Text = ValidateDate(StartDate)
        Else
            ctlStartDate.Text = DateTime.Today.ToLongDateString
        End If
        ' A new entry is always editable; for an existing one, the caller's CanEdit decides
        ' whether the detail fields stay enabled.
        If DrugName.Length = 0 Then CanEdit = True
        If Not CanEdit Then
            txtDosage.Enabled = False
            cboUnits.Enabled = False
            cboFrequency.Enabled = False
            cboRoute.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the input unchanged when it is empty, "Unknown", or not recognisable as a date;
    ''' otherwise it returns a date string built from it.
    ''' </summary>
    Private Function ValidateDate(strDate As String) As String
        Dim newdate As String

        'Normalize first
        newdate = strDate
        If strDate.Length > 0 And strDate <> "Unknown" Then

            If IsNumeric(strDate) Then
                Dim y As Integer = CInt(Val(strDate))
                ' Only a plausible year becomes a date: 2015 gives 01-Jan-2015, while 1850 is
                ' returned unchanged.
                If y > 1900 And y < 30000 Then
                    newdate = String.Format("01-Jan-{0}", y)
                End If
            ElseIf IsDate(strDate) Then
                ' CStr of a Date follows the current culture's format, so the resulting text
                ' depends on machine settings.
                newdate = CStr(CDate(strDate))
            Else
                ' Month-year text such as Mar/2015 becomes Mar-2015 and is tried as 01-Mar-2015;
                ' text that still isn't a date is returned as given.
                strDate = strDate.Replace("/", "-")
                If IsDate("01-" & strDate) Then
                    newdate = CStr(CDate("01-" & strDate))
                End If
            End If
        End If
        Return newdate
    End Function
    ''' <summary>
    ''' Checks stop at the first empty field, so only that field shows an error, and the fields
    ''' before it have theirs cleared. Only length is tested, so a value made of spaces passes.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If txtDrugName.Text.Length = 0 Then
            ErrorProvider1.SetError(txtDrugName, "Please enter or select medication name.")
            Return False
        Else
            ErrorProvider1.SetError(txtDrugName, "")
        End If
        If txtDosage.Text.Length = 0 Then
            ErrorProvider1.SetError(txtDosage, "Please enter dosage.")
            Return False
        Else
            ErrorProvider1.SetError(txtDosage, "")
        End If
        If cboUnits.Text.Length = 0 Then
            ErrorProvider1.SetError(cboUnits, "Please select a units.")
            Return False
        Else
            ErrorProvider1.SetError(cboUnits, "")
        End If
        If cboFrequency.Text.Length = 0 Then
            ErrorProvider1.SetError(cboFrequency, "Please select a frequency.")
            Return False
        Else
            ErrorProvider1.SetError(cboFrequency, "")
        End If
        If cboRoute.Text.Length = 0 Then
            ErrorProvider1.SetError(cboRoute, "Please select a route.")
            Return False
        Else
            ErrorProvider1.SetError(cboRoute, "")
        End If

        Return True
    End Function

    Private Sub txtDrugName_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
            Handles txtDrugName.Validating
        ' An empty name is not looked up here; ValidateForm reports it when OK is pressed.
        Dim enteredName As String = txtDrugName.Text.Trim
        Dim drugClass As Short

        If enteredName.Length > 0 Then
            drugClass = GetDrugClass(enteredName)
            'If not in the table, ask user to classify it
            If drugClass = -1 Then
                ' A class of -1 means the name wasn't found or the lookup failed; either way the
                ' user is asked to classify it, and the name is saved only when a class of zero or
                ' more comes back.
                Using dlg As New AddDrugNameDialog With {
                    .DrugName = enteredName
                }
                If dlg.ShowDialog = DialogResult.OK Then
                    drugClass = dlg.DrugClass
                    If drugClass >= 0 Then
                        AddDrug(enteredName, drugClass)
                    End If
                End If
                End Using
            End If
            'User cancelled or cancel button or error occured
            If drugClass = -1 Then
                ' Cancelling Validating keeps focus in the name box, so the user can't move on
                ' until the name has a class.
                Beep()
                e.Cancel = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the first column of the first row as the class, or -1 when no row comes back or any
    ''' error occurs. Errors are shown in a message box rather than raised, so the caller then
    ''' treats the name as unknown.
    ''' </summary>
    Private Function GetDrugClass(medicationName As String) As Short
        GetDrugClass = -1
        Dim cn As New SqlClient.SqlConnection(g_connectionString)
        Try
            Dim cmd As New SqlClient.SqlCommand("cssp_GetDrugClassByDrugName", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlClient.SqlParameter("@DrugName", medicationName))
            cn.Open()
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                GetDrugClass = CShort(dr(0))
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed here whether or not the call succeeded.
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves the name with its class and the current user's ID and home institution. Returns the
    ''' first column of the first row, or -1 when no row comes back or an error has been shown.
    ''' </summary>
    Private Function AddDrug(medicationName As String, drugClass As Short) As Short
        AddDrug = -1
        Dim cn As New SqlClient.SqlConnection(g_connectionString)
        Try
            Dim cmd As New SqlClient.SqlCommand("usp_AddOrUpdateDrugName", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlClient.SqlParameter("@DrugName", medicationName))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@DrugClassID", drugClass))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", g_UserInfo.UserID))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserInstitution", g_UserInfo.HomeInstitutionID))
            cn.Open()
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                AddDrug = CShort(dr(0))
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' False clears every detail field; True fills the start date with the current month in
    ''' MMM-yyyy form, but only when it is blank.
    ''' </summary>
    Private Sub EnableDetailPanel(status As Boolean)
        If Not status Then
            cboFrequency.Text = ""
            txtDosage.Text = ""
            cboUnits.Text = ""
            cboRoute.Text = ""
            ctlStartDate.Text = ""
        ElseIf ctlStartDate.Text = "" Then
            ctlStartDate.Text = DateTime.Today.ToString("MMM-yyyy")
        End If
        Panel1.Enabled = status
    End Sub

    Private Sub InitRoute()
        ' Route choices come from lookup table 2; the first one is selected by default, or none
        ' when the list is empty.
        Dim lookupTableID As Integer = 2
        Dim i As Integer
        cboRoute.Items.Clear()
        Dim codeValues As AutoCompleteStringCollection =
            AutoCompleteResource.GetLookups(lookupTableID, g_connectionString)
        For i = 0 To codeValues.Count - 1
            cboRoute.Items.Add(codeValues.Item(i))
        Next
        If codeValues.Count > 0 Then
            cboRoute.SelectedIndex = 0
        Else
            cboRoute.SelectedIndex = -1
        End If
    End Sub

    Private Sub InitUnits()
        Dim i As Integer
        ' _unitsID records that the units lookup is loaded, so the list is fetched only once per
        ' dialog instance.
        If _unitsID <> 1 Then
            cboUnits.Items.Clear()
            _unitsID = 1
            Dim codeValues As AutoCompleteStringCollection = AutoCompleteResource.GetLookups(1, g_connectionString)
            For i = 0 To codeValues.Count - 1
                cboUnits.Items.Add(codeValues.Item(i))
            Next
            ' The default is mg, matched ignoring case; if no item matches, no selection is made.
            If cboUnits.Items.Count > 0 Then
                For i = 0 To cboUnits.Items.Count - 1
                    If String.Compare(cboUnits.Items(i).ToString, "mg", True) = 0 Then
                        cboUnits.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                cboUnits.SelectedIndex = -1
            End If
        End If
    End Sub
End Class
