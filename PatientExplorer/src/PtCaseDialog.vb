' Edits one patient case. On load it fills the lookup combo boxes from fixed lists and lookup
' stored procedures, then reads the case with cssp_GetAPTCaseByID into the controls. It then loads
' the exclusion reason through the study-properties object and locks the form if the case is
' closed. The caller must set CaseID before the form loads, because every query keys on it. On OK
' the controls are copied into the public properties and sent to cssp_UpdateAPTCase; only after
' that succeeds is the exclusion reason saved and the dialog closed with OK. Database errors are
' shown through CSErrorHandler rather than thrown to the caller.
Imports System.Data.SqlClient
Public Class PtCaseDialog

#Region "inner classes"

    ''' <summary>
    ''' Combo box entry that pairs a stored code (ID) with display text (Value). ToString returns
    ''' Value, so the combo box shows the text, while the save code reads ID.
    ''' </summary>
    Private Class ItemWithID

        Public Property ID As String
        Public Property Value As String

        Public Sub New(id As String, value As String)
            Me.ID = id
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return Value
        End Function

    End Class

#End Region

#Region "private state variables"

    ''' <summary>
    ''' Holds the case's exclusion reason. It is opened for CaseID in Load and updated for the same
    ''' CaseID after a successful save, and one instance lives as long as the dialog.
    ''' </summary>
    Private ReadOnly _studyProperties As New StudyPropertiesDataSet()

#End Region

#Region "public properties"

    ''' <summary>
    ''' Must be set by the caller before the form loads, since Load, CheckCaseStatus and the save
    ''' all use it as the key.
    ''' </summary>
    Public Property CaseID As Integer
    ''' <summary>
    ''' Not editable on the form: Load reads it from the case row and the save passes it back
    ''' unchanged.
    ''' </summary>
    Public Property CaseTypeID As Integer
    Public Property ScreenID As String
    Public Property StudyID As String
    Public Property JValveUsed As Boolean
    ''' <summary>
    ''' Holds the ID of the selected cboCurrentStatus item: 1 Active, 8888 Re-open, 9999 Closed, as
    ''' added in Load.
    ''' </summary>
    Public Property CurrentStatus As Integer
    ''' <summary>
    ''' 0 means no protocol. It is both the value of the blank list entry and what is written when
    ''' nothing is selected.
    ''' </summary>
    Public Property StudyProtocolID As Integer
    Public Property DiseaseType As String = ""
    Public Property ProcedureType As String = ""
    Public Property FAS As Boolean
    Public Property PPS As Boolean
    Public Property SS As Boolean
    Public Property AccessType As String
    ''' <summary>
    ''' These text codes hold the selected item's ID. They are empty when nothing is selected or
    ''' when the blank first entry is chosen.
    ''' </summary>
    Public Property Morphology As String = ""
    Public Property BicuspidType As String = ""
    Public Property ProcStatus As String = ""
    Public Property ProcReason As String = ""
    Public Property OHSRisks As String = ""
    Public Property VinV As Boolean
    Public Property VinVPosition As String = ""
#End Region

#Region "private methods"

    ''' <summary>
    ''' Copies the controls into the properties, saves them with the stored procedure, then saves
    ''' the exclusion reason. An exception in the first part shows the error and returns, leaving
    ''' the dialog open with some properties already overwritten.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' Update the case
        Dim cnn As SqlConnection = New SqlConnection(g_ConnectionString)

        Try
            ScreenID = txtScreenID.Text.Trim
            StudyID = txtStudyID.Text.Trim
            JValveUsed = chkJValveUsed.Checked
            ' Val then CInt turn the selected item's ID text into the code, so the Closed item's
            ' "9999" becomes 9999. With no item selected, SelectedItem is Nothing and reading ID
            ' throws, which goes to the Catch and keeps the dialog open.
            CurrentStatus = CInt(Val(CType(cboCurrentStatus.SelectedItem, ItemWithID).ID))
            If cboStudyProtocol.SelectedIndex >= 0 Then
                ' SelectedValue is the Value of the bound KeyValuePair, which is the protocol ID;
                ' the blank entry yields 0.
                StudyProtocolID = CInt(cboStudyProtocol.SelectedValue)
            Else
                StudyProtocolID = 0
            End If
            DiseaseType = DiseaseTypeComboBox.Text
            ProcedureType = ctlProcedureTypeBox.Values
            FAS = chkFAS.Checked
            PPS = chkPPS.Checked
            SS = chkSS.Checked
            ' Unlike the combos below, this one is read without a Nothing check. When a record is
            ' read, Load selects index 0 (the blank entry, ID "") for an unmatched value, so an
            ' item is normally selected.
            AccessType = CType(cboAccessType.SelectedItem, ItemWithID).ID
            ' Each of these is reset first so that an empty selection saves as an empty string
            ' rather than the value loaded earlier.
            Morphology = ""
            If cboMorphology.SelectedItem IsNot Nothing Then
                Morphology = CType(cboMorphology.SelectedItem, ItemWithID).ID
            End If
            BicuspidType = ""
            If cboBicuspidType.SelectedItem IsNot Nothing Then
                BicuspidType = CType(cboBicuspidType.SelectedItem, ItemWithID).ID
            End If
            ProcStatus = ""
            If cboProcedureStatus.SelectedItem IsNot Nothing Then
                ProcStatus = CType(cboProcedureStatus.SelectedItem, ItemWithID).ID
            End If
            ProcReason = ""
            If cboProcedureReason.SelectedItem IsNot Nothing Then
                ProcReason = CType(cboProcedureReason.SelectedItem, ItemWithID).ID
            End If
            OHSRisks = ""
            If cboOHSRisks.SelectedItem IsNot Nothing Then
                OHSRisks = CType(cboOHSRisks.SelectedItem, ItemWithID).ID
            End If
            VinV = chkVinV.Checked
            ' Empty whenever chkVinV is unchecked, because chkVinV_CheckedChanged clears the
            ' control.
            VinVPosition = ctlVinVLocation.Values

            Dim cmd As SqlCommand = New SqlCommand("cssp_UpdateAPTCase", cnn)
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.Add(New SqlParameter("@CaseID", CaseID))
            cmd.Parameters.Add(New SqlParameter("@CaseTypeID", CaseTypeID))
            cmd.Parameters.Add(New SqlParameter("@ScreeningID", ScreenID))
            cmd.Parameters.Add(New SqlParameter("@StudyID", StudyID))
            cmd.Parameters.Add(New SqlParameter("@JValveUsed", JValveUsed))
            cmd.Parameters.Add(New SqlParameter("@Status", CurrentStatus))
            cmd.Parameters.Add(New SqlParameter("@StudyProtocolID", StudyProtocolID))
            ' Disease type, valve and severity are sent as the combo boxes' Text rather than an
            ' ID. Valve and severity are not copied into any property.
            cmd.Parameters.Add(New SqlParameter("@DiseaseType", DiseaseTypeComboBox.Text))
            cmd.Parameters.Add(New SqlParameter("@DiseaseValve", DiseaseValveComboBox.Text))
            cmd.Parameters.Add(New SqlParameter("@DiseaseSeverity", DiseaseSeverityComboBox.Text))
            cmd.Parameters.Add(New SqlParameter("@ProcType", ProcedureType))
            cmd.Parameters.Add(New SqlParameter("@FAS", FAS))
            cmd.Parameters.Add(New SqlParameter("@PPS", PPS))
            cmd.Parameters.Add(New SqlParameter("@SS", SS))
            cmd.Parameters.Add(New SqlParameter("@AccessType", AccessType))
            cmd.Parameters.Add(New SqlParameter("@VMorphology", Morphology))
            cmd.Parameters.Add(New SqlParameter("@BicuspidType", BicuspidType))
            cmd.Parameters.Add(New SqlParameter("@ProcStatus", ProcStatus))
            cmd.Parameters.Add(New SqlParameter("@ProcReason", ProcReason))
            cmd.Parameters.Add(New SqlParameter("@OHSRisks", OHSRisks))
            cmd.Parameters.Add(New SqlParameter("@VinV", VinV))
            cmd.Parameters.Add(New SqlParameter("@VinVPosition", VinVPosition))
            ' MACE and SAE go straight from the check boxes and have no matching property.
            cmd.Parameters.Add(New SqlParameter("@MACE", chkMACE.Checked))
            cmd.Parameters.Add(New SqlParameter("@SAE", chkSAE.Checked))

            ' If the year is before 2000 we set null for deceased date, otherwise we put a real date
            If txtDeceasedDate.Value.Year < 2000 Then
                ' A blanked picker holds Date.FromOADate(0), OLE Automation day zero, which is
                ' well before 2000, so that state is saved as DBNull. Any date from 2000 on is
                ' sent as is.
                cmd.Parameters.Add(New SqlParameter("@DeceasedDate", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlParameter("@DeceasedDate", txtDeceasedDate.Value))
            End If
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))

            ' The connection opens only after every parameter is built, so a failure while reading
            ' the controls never opens it.
            cnn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()


        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
            ' Returning skips the exclusion-reason save and the close, so the user can try again;
            ' Finally still runs and closes the connection.
            Return
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try

        ' This runs only when cssp_UpdateAPTCase succeeded, so the exclusion reason is saved and
        ' the dialog returns OK after the case itself is saved.
        _studyProperties.CaseID = CaseID
        _studyProperties.ExcludeReason = ExclusionReasonTextBox.Text
        _studyProperties.Update()


        ' DialogResult.OK tells a ShowDialog caller that the case was saved and that the
        ' properties hold the saved values.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()


    End Sub

    ''' <summary>
    ''' Nothing is saved here; only an OK attempt writes to the properties.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Every combo is populated first, because SetComboBoxValue and SelectedValue can only select
    ''' items that already exist. The case is read next, then the exclusion reason, and locking
    ''' comes last.
    ''' </summary>
    Private Sub PtCaseDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Populate the combo boxes
        cboCurrentStatus.Items.Add(New ItemWithID("1", "Active"))
        cboCurrentStatus.Items.Add(New ItemWithID("8888", "Re-open"))
        cboCurrentStatus.Items.Add(New ItemWithID("9999", "Closed"))

        PopulateStudyProtocolsComboBox()
        PopulateAccessTypeComboBox()
        ' Each fixed list starts with a blank entry at index 0, which SetComboBoxValue selects
        ' when the stored value matches nothing.
        cboMorphology.Items.Add(New ItemWithID("", ""))
        cboMorphology.Items.Add(New ItemWithID("Bi", "Bicuspid"))
        cboMorphology.Items.Add(New ItemWithID("Tri", "Tricuspid"))
        cboMorphology.Items.Add(New ItemWithID("Unc", "Uncertain"))

        cboBicuspidType.Items.Add(New ItemWithID("", ""))
        cboBicuspidType.Items.Add(New ItemWithID("Type 0", "Type 0"))
        cboBicuspidType.Items.Add(New ItemWithID("Type 1", "Type 1"))
        cboBicuspidType.Items.Add(New ItemWithID("Type 2", "Type 2"))

        cboProcedureStatus.Items.Add(New ItemWithID("", ""))
        cboProcedureStatus.Items.Add(New ItemWithID("Elective", "Elective"))
        cboProcedureStatus.Items.Add(New ItemWithID("Urgent", "Urgent"))
        cboProcedureStatus.Items.Add(New ItemWithID("Emergency", "Emergency"))
        cboProcedureStatus.Items.Add(New ItemWithID("Salvage", "Salvage"))

        cboProcedureReason.Items.Add(New ItemWithID("", ""))
        cboProcedureReason.Items.Add(New ItemWithID("Inoperable/extreme risk", "Inoperable/extreme risk"))
        cboProcedureReason.Items.Add(New ItemWithID("Patient choice", "Patient choice"))

        cboOHSRisks.Items.Add(New ItemWithID("", ""))
        cboOHSRisks.Items.Add(New ItemWithID("Extreme high risk", "Extreme high risk"))
        cboOHSRisks.Items.Add(New ItemWithID("High risk", "High risk"))
        cboOHSRisks.Items.Add(New ItemWithID("Intermediate risk", "Intermediate risk"))
        cboOHSRisks.Items.Add(New ItemWithID("Low risk", "Low risk"))

        PopulateDiseaseTypeComboBox()
        PopulateDiseaseValveComboBox()
        PopulateDiseaseSeverityComboBox()

        Dim cnn As SqlConnection = New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As SqlCommand = New SqlCommand("cssp_GetAPTCaseByID", cnn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@CaseID", CaseID))

            cnn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader

            ' If no row comes back, the controls keep their designer defaults and the combos have
            ' no selection.
            If dr.Read() Then
                CaseTypeID = CInt(dr("CaseTypeID"))
                txtScreenID.Text = dr("ScreeningID").ToString
                txtStudyID.Text = dr("StudyID").ToString
                txtInstitution.Text = dr("InstitutionName").ToString
                chkJValveUsed.Checked = CBool(dr("JValveUsed"))
                ' No default index is given, so an unknown status leaves the combo at index -1,
                ' and OK then fails when it reads the ID.
                SetComboBoxValue(cboCurrentStatus, dr("Status").ToString)
                If IsDBNull(dr("StudyProtocolID")) Then
                    ' 0 selects the blank "" entry that PopulateStudyProtocolsComboBox adds first.
                    cboStudyProtocol.SelectedValue = 0
                Else
                    cboStudyProtocol.SelectedValue = CInt(dr("StudyProtocolID"))
                End If
                DiseaseTypeComboBox.Text = dr("DiseaseType").ToString
                DiseaseValveComboBox.Text = dr("DiseaseValve").ToString
                DiseaseSeverityComboBox.Text = dr("DiseaseSeverity").ToString
                ctlProcedureTypeBox.Values = dr("ProcType").ToString
                chkFAS.Checked = CBool(dr("FAS"))
                chkPPS.Checked = CBool(dr("PPS"))
                chkSS.Checked = CBool(dr("SS"))
                SetComboBoxValue(cboAccessType, dr("AccessType").ToString, 0)
                SetComboBoxValue(cboMorphology, dr("VMorphology").ToString, 0)
                SetComboBoxValue(cboBicuspidType, dr("BicuspidType").ToString, 0)
                SetComboBoxValue(cboProcedureStatus, dr("ProcStatus").ToString, 0)
                SetComboBoxValue(cboProcedureReason, dr("ProcReason").ToString, 0)
                SetComboBoxValue(cboOHSRisks, dr("OHSRisks").ToString, 0)
                chkVinV.Checked = CBool(dr("VinV"))
                ctlVinVLocation.Values = dr("VinVPosition").ToString
                chkMACE.Checked = CBool(dr("MACE"))
                chkSAE.Checked = CBool(dr("SAE"))

                ' ShowCheckBox is turned on only here, after a row is read;
                ' txtDeceasedDate_ValueChanged tests it to choose the display format.
                txtDeceasedDate.ShowCheckBox = True
                If IsDBNull(dr("DeceasedDate")) Then
                    txtDeceasedDate.Checked = False
                    txtDeceasedDate.Format = DateTimePickerFormat.Custom
                    ' A single-space custom format makes the picker look empty. The value is set
                    ' to OLE date zero so that the save sees a pre-2000 year and writes null.
                    txtDeceasedDate.CustomFormat = " "
                    txtDeceasedDate.Value = Date.FromOADate(0)
                Else
                    txtDeceasedDate.Checked = True
                    txtDeceasedDate.Format = DateTimePickerFormat.Custom
                    txtDeceasedDate.CustomFormat = "yyyy-MM-dd"
                    txtDeceasedDate.Value = CDate(dr("DeceasedDate"))
                End If
            End If

            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            ' After a read error the form still opens with whatever was filled, and the code after
            ' the Try still runs.
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try

        ' Runs whether or not the case read succeeded.
        _studyProperties.Open(CaseID)
        ExclusionReasonTextBox.Text = _studyProperties.ExcludeReason

        ' Called last so that locking applies after every control has been filled.
        CheckCaseStatus()

    End Sub
    ''' <summary>
    ''' Binds cboStudyProtocol to a name-to-ID dictionary, so SelectedValue is the integer ID and
    ''' Load and OK use SelectedValue instead of ItemWithID.
    ''' </summary>
    Private Sub PopulateStudyProtocolsComboBox()
        Using cnn = New SqlConnection(g_ConnectionString)

            Try
                cnn.Open()
                Dim cmd = New SqlCommand("usp_GetStudyProtocols", cnn)
                cmd.CommandType = Data.CommandType.StoredProcedure
                Using cmd
                    Dim dr As SqlDataReader
                    dr = cmd.ExecuteReader
                    ' The blank name maps to 0 and comes first. Dictionary.Add throws on a
                    ' repeated name, which ends in the Catch with the combo left unbound.
                    Dim lst As New Dictionary(Of String, Integer) From {{"", 0}}
                    While dr.Read
                        lst.Add(dr("Name").ToString, CInt(dr("ID")))
                    End While
                    dr.Close()

                    cboStudyProtocol.DisplayMember = "Key"
                    cboStudyProtocol.ValueMember = "Value"
                    ' Wrapping the dictionary in a BindingSource exposes its KeyValuePair entries,
                    ' which is why DisplayMember is "Key" and ValueMember is "Value".
                    cboStudyProtocol.DataSource = New BindingSource(lst, Nothing)
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Adds plain strings rather than ItemWithID, so Load matches this combo by Text and the save
    ''' reads its Text. Clearing first keeps a repeat call from duplicating items.
    ''' </summary>
    Private Sub PopulateDiseaseTypeComboBox()
        DiseaseTypeComboBox.Items.Clear()
        Using cnn = New SqlConnection(g_ConnectionString)
            Try

                DiseaseTypeComboBox.Items.Add("")
                Dim cmd As New SqlCommand("usp_GetDiseaseTypes", cnn)
                cmd.CommandType = Data.CommandType.StoredProcedure
                Using cmd
                    Dim dr As SqlDataReader
                    cnn.Open()
                    dr = cmd.ExecuteReader
                    While dr.Read
                        DiseaseTypeComboBox.Items.Add(dr("Desc").ToString)
                    End While
                    dr.Close()
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End Using
    End Sub

    Private Sub PopulateDiseaseValveComboBox()
        DiseaseValveComboBox.Items.Clear()
        Using cnn = New SqlConnection(g_ConnectionString)
            Try

                DiseaseValveComboBox.Items.Add("")
                Dim cmd As New SqlCommand("usp_GetDiseaseValves", cnn)
                cmd.CommandType = Data.CommandType.StoredProcedure
                Using cmd
                    Dim dr As SqlDataReader
                    cnn.Open()
                    dr = cmd.ExecuteReader
                    While dr.Read
                        ' Rows whose RowActive flag is false are left out; disease types have no
                        ' such filter.
                        If CBool(dr("RowActive")) Then
                            DiseaseValveComboBox.Items.Add(dr("Desc").ToString)
                        End If
                    End While
                    dr.Close()
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End Using
    End Sub

    Private Sub PopulateDiseaseSeverityComboBox()
        DiseaseSeverityComboBox.Items.Clear()
        Using cnn = New SqlConnection(g_ConnectionString)
            Try

                DiseaseSeverityComboBox.Items.Add("")
                Dim cmd As New SqlCommand("usp_GetDiseaseSeverities", cnn)
                cmd.CommandType = Data.CommandType.StoredProcedure
                Using cmd
                    Dim dr As SqlDataReader
                    cnn.Open()
                    dr = cmd.ExecuteReader
                    While dr.Read
                        If CBool(dr("RowActive")) Then
                            DiseaseSeverityComboBox.Items.Add(dr("Desc").ToString)
                        End If
                    End While
                    dr.Close()
                End Using

            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Items are ItemWithID, with the AccessType code as ID and Desc as the display text. Unlike
    ''' the disease lists, the combo is not cleared first.
    ''' </summary>
    Private Sub PopulateAccessTypeComboBox()

        Dim cnn As SqlConnection = New SqlConnection(g_ConnectionString)

        Try
            cboAccessType.Items.Add(New ItemWithID(ID:="", Value:=""))
            Dim cmd = New SqlCommand("usp_GetAccessTypes", cnn)
            cmd.CommandType = CommandType.StoredProcedure

            cnn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader

            While dr.Read()
                cboAccessType.Items.Add(New ItemWithID(ID:=dr("AccessType").ToString, Value:=dr("Desc").ToString))
            End While
            dr.Close()
            cmd.Dispose()


        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Selects the first item whose ID or display Value equals value, ignoring case; otherwise it
    ''' selects defaultIndex. For example, a stored "tri" picks Tricuspid at index 2, while "Quad"
    ''' falls back to 0, the blank entry. The default of -1 clears the selection. Every item must be
    ''' an ItemWithID or the cast throws.
    ''' </summary>
    Private Sub SetComboBoxValue(box As ComboBox, value As String, Optional defaultIndex As Integer = -1)
        Dim index As Int16 = CShort(defaultIndex)
        For i As Integer = 0 To box.Items.Count - 1
            ' Matching on Value as well as ID lets either form of a stored value select the item.
            ' Or evaluates both comparisons.
            If String.Compare(CType(box.Items(i), ItemWithID).ID, value, True) = 0 Or String.Compare(CType(box.Items(i), ItemWithID).Value, value, True) = 0 Then
                index = CShort(i)
                Exit For
            End If
        Next
        box.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Reads the status fresh from the database rather than from cboCurrentStatus. The form starts
    ''' out read-only and is unlocked only when a row is read whose status is not 9999, so a failed
    ''' query or an empty result leaves it locked.
    ''' </summary>
    Private Sub CheckCaseStatus()
        Dim blnReadOnly As Boolean = True
        ' checks if this case is closed (status=9999)
        Dim cnn As SqlConnection = New SqlConnection(g_ConnectionString)

        Try
            Dim cmd = New SqlCommand("cssp_GetCaseStatus", cnn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@CaseID", CaseID))

            cnn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read() Then
                ' dr(0) is an Object, so this comparison with 9999 is resolved at run time.
                If dr(0) <> 9999 Then
                    blnReadOnly = False
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try

        ' Disables the tabs and OK but not Cancel, so a closed case can only be viewed and
        ' dismissed.
        If blnReadOnly Then
            tpStudyInfo.Enabled = False
            TabPage2.Enabled = False
            TabPage3.Enabled = False
            TabPage4.Enabled = False
            OK_Button.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Unchecking clears the location so the save writes an empty VinVPosition. This also runs when
    ''' Load sets Checked from the record, if that changes the state.
    ''' </summary>
    Private Sub chkVinV_CheckedChanged(sender As Object, e As EventArgs) Handles chkVinV.CheckedChanged
        If chkVinV.Checked Then
            ctlVinVLocation.Enabled = True
        Else
            ctlVinVLocation.Values = ""
            ctlVinVLocation.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the display in step with the picker's check box. Checked shows a short date; unchecked
    ''' blanks the display and resets the value to OLE date zero so that the save writes null.
    ''' </summary>
    Private Sub txtDeceasedDate_ValueChanged(sender As Object, e As EventArgs) Handles txtDeceasedDate.ValueChanged
        If txtDeceasedDate.ShowCheckBox Then
            If txtDeceasedDate.Checked Then
                txtDeceasedDate.Format = DateTimePickerFormat.Short
            Else
                txtDeceasedDate.Format = DateTimePickerFormat.Custom
                txtDeceasedDate.CustomFormat = " "
                txtDeceasedDate.Value = Date.FromOADate(0)
            End If
        Else
            ' Reached only while ShowCheckBox is off, which is the case until Load reads a row.
            txtDeceasedDate.Format = DateTimePickerFormat.Custom
            txtDeceasedDate.CustomFormat = "yyyy-MM-dd"
        End If
    End Sub

#End Region


End Class
