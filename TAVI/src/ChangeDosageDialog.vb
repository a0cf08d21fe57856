' Dialog for changing a drug's dosage. The caller sets the properties before showing it and reads
' them back after an OK result. On load, the unit and route lists are filled from lookups
' (`GetLookups` with `g_ConnectionString`), and the incoming values are copied into the controls.
' On OK, the form is validated, the control values are copied back into the properties, and the
' dialog closes with `DialogResult.OK`. Cancel leaves the properties as they were.
Imports CydaLin

Public Class ChangeDosageDialog

    ''' <summary>
    ''' Reads and writes the drug name text box directly, so the value is kept in the control rather
    ''' than in a field.
    ''' </summary>
    Public Property DrugName() As String
        Get
            Return txtDrugName.Text
        End Get
        Set(ByVal value As String)
            txtDrugName.Text = value
        End Set
    End Property
    Public Property Frequency() As String
    Public Property Dosage() As String
    Public Property Units() As String
    Public Property Route() As String
    Public Property ReasonForChange() As String
    Public Property ChangeDate() As String

    ''' <summary>
    ''' Locks only the drug name text box; every other input stays editable.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return txtDrugName.[ReadOnly]
        End Get
        Set(ByVal value As Boolean)
            txtDrugName.[ReadOnly] = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateForm() Then
            Dosage = txtDosage.Text
            Units = cboUnits.Text
            Frequency = ctlFrequency.Text
            Route = cboRoute.Text
            ' The change reason comes from `ctlStopReason`, which `ValidateForm` requires to be
            ' non-empty.
            ReasonForChange = ctlStopReason.Value
            ChangeDate = DateTimePicker1.Text
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChangeDosageDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txtDrugName.Text = DrugName
        ' Shows the values passed in by the caller, for example Dosage "5", Units "mg" and
        ' Frequency "BID" give "5mg BID".
        lblCurrentDosage.Text = String.Format("{0}{1} {2}", Dosage, Units, Frequency)

        InitRoute()
        InitUnits()

        ' Runs after the lists are filled, so the caller's units and route take the place of the
        ' default selections.
        txtDosage.Text = Dosage
        cboUnits.Text = Units
        ctlFrequency.Text = Frequency
        cboRoute.Text = Route
        ' The change date always starts at today, whatever `ChangeDate` held.
        DateTimePicker1.Text = Date.Today.ToLongDateString
    End Sub

    Private Sub InitUnits()
        Dim strUnits As AutoCompleteStringCollection = AutoCompleteResource.GetLookups(1, g_ConnectionString)

        For Each strValue As String In strUnits
            cboUnits.Items.Add(strValue)
        Next
        ' Picks "mg" by default, compared case-insensitively; if no item matches, no index is set.
        If cboUnits.Items.Count > 0 Then
            For ix As Integer = 0 To cboUnits.Items.Count - 1
                If String.Compare(cboUnits.Items(ix).ToString, "mg", True) = 0 Then
                    cboUnits.SelectedIndex = ix
                    Exit For
                End If
            Next
        Else
            cboUnits.SelectedIndex = -1
        End If

    End Sub

    Private Sub InitRoute()
        Dim strRoutes As AutoCompleteStringCollection

        cboRoute.Items.Clear()
        strRoutes = AutoCompleteResource.GetLookups(2, g_ConnectionString)
        For Each strValue As String In strRoutes
            cboRoute.Items.Add(strValue)
        Next
        If strRoutes.Count > 0 Then
            cboRoute.SelectedIndex = 0
        Else
            cboRoute.SelectedIndex = -1
        End If

    End Sub

    ''' <summary>
    ''' Stops at the first empty field, so only one error icon shows at a time; an empty string
    ''' clears a field's earlier error.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If txtDosage.Text.Length = 0 Then
            ErrorProvider1.SetError(txtDosage, "Please enter dosage.")
            Return False
        Else
            ErrorProvider1.SetError(txtDosage, "")
        End If
        If ctlStopReason.Value.Length = 0 Then
            ErrorProvider1.SetError(ctlStopReason, "Please provide reason for stop.")
            Return False
        Else
            ErrorProvider1.SetError(ctlStopReason, "")
        End If
        Return True
    End Function
End Class
