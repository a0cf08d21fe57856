' Guides the user to find an existing patient or register a new one, then opens the demographics
' editor and, for a new patient, creates a case. The _steps counter chooses the visible panel: 0
' welcome, 1 search method, 2 name search, 3 file number and 4 demographics. btnNext_Click reads
' the current panel's result to pick the next step, sometimes skipping ahead. PopulatePanels then
' shows that panel and resets the Back and Next buttons. Child control events toggle Next and
' Finish in between, and btnFinish_Click saves, then closes with PatientID set and, for a new
' patient, CaseID.
Imports PtDataAdaptor.PTDemographics
Imports CSError.CSErrorHandler

Friend Class NewPtWizard

    ''' <summary>
    ''' Current wizard step, 0 to 4. It starts at 0, and Next from step 0 falls to Case Else and
    ''' moves to step 1.
    ''' </summary>
    Private _steps As Short
    ''' <summary>
    ''' Stays True unless a search opens an existing patient, and btnFinish_Click creates a case
    ''' only while it is True.
    ''' </summary>
    Private _isNewPatient As Boolean

    Public ReadOnly Property IsNewPatient() As Boolean
        Get
            Return _isNewPatient
        End Get
    End Property

    Public Property PatientID As Integer
    Public Property CaseID As Integer

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        ' Back works only from step 2 or later, so it never returns to the welcome panel. From
        ' step 4 it lands on the file number panel, whichever route reached step 4.
        If _steps > 1 Then
            _steps -= 1
            If _steps = 0 Then
                btnBack.Enabled = False
            Else
                btnBack.Enabled = True
            End If
            btnNext.Enabled = _steps < 3
            PopulatePanels()
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If _steps < 4 Then
            Select Case _steps
                Case 1
                    If ctlSearchMethod.SearchMethod = ucPtWzdP2.SearchPatientMethods.byName Then
                        _steps = 2
                    Else
                        ' A positive id means an existing patient, which is opened at step 4.
                        ' Otherwise a blank record (-1) is opened with the identifier copied in,
                        ' and the user picks a file number at step 3.
                        Dim id As Integer = SearchPatientByIdentifier(ctlSearchMethod.Identifier, g_ConnectionString, _
                                                                      g_UserID, g_HomeInstitutionID)
                        If id > 0 Then
                            ctlDemographics.OpenPatientID(id)
                            _isNewPatient = False
                            _steps = 4
                        Else
                            ctlDemographics.OpenPatientID(-1)
                            _isNewPatient = True
                            ctlDemographics.Identifier = ctlSearchMethod.Identifier
                            _steps = 3
                        End If
                    End If
                    ' PopulatePanels sets Next again for steps 3 and 4, so this value only lasts
                    ' when moving to the name search at step 2.
                    btnNext.Enabled = ctlSearchMethod.SearchMethod <> ucPtWzdP2.SearchPatientMethods.none
                Case 2
                    ' search patienty by last and, if available first, name
                    Dim ptid As Integer = ctlPatientSearch.PatientID
                    ' A selected patient skips to step 4. With no selection, a new record is
                    ' started, prefilled with the typed names, and goes to step 3.
                    If ptid > 0 Then
                        ctlDemographics.OpenPatientID(ptid)
                        _isNewPatient = False
                        _steps = 4
                    Else
                        ctlDemographics.OpenPatientID(-1)
                        _isNewPatient = True
                        If ctlSearchMethod.SearchMethod = ucPtWzdP2.SearchPatientMethods.byName Then
                            ctlDemographics.LastName = ctlPatientSearch.LastName
                            ctlDemographics.FirstName = ctlPatientSearch.FirstName
                        End If
                        _steps = 3
                    End If
                    btnNext.Enabled = False
                Case 3
                    Dim fileNo As String = ctlFileNoPanel.SelectedFileNo
                    ' A file number needs more than two characters. "AB" beeps and stays on step
                    ' 3, while "ABC" is copied to the demographics and moves to step 4.
                    If fileNo.Length > 2 Then
                        ctlDemographics.FileNo = fileNo
                        _steps = 4
                    Else
                        Beep()
                    End If
                    btnBack.Enabled = True
                Case Else
                    _steps += 1
            End Select
            PopulatePanels()
        End If

    End Sub

    Private Sub PopulatePanels()
        Select Case _steps
            Case 0
                ctlWelcome.Visible = True
                ctlSearchMethod.Visible = False
                ctlPatientSearch.Visible = False
                ctlFileNoPanel.Visible = False
                ctlDemographics.Visible = False
                btnNext.Enabled = True
                btnBack.Enabled = False
            Case 1  ' Search Method
                ctlWelcome.Visible = False
                ctlSearchMethod.Visible = True
                ctlSearchMethod.BringToFront()
                ctlPatientSearch.Visible = False
                ctlFileNoPanel.Visible = False
                ctlDemographics.Visible = False
                ' Name search turns Next on, and no method keeps it off. An identifier needs at
                ' least 8 characters, so a 7-character identifier leaves Next off.
                If ctlSearchMethod.SearchMethod = ucPtWzdP2.SearchPatientMethods.none Then
                    btnNext.Enabled = False
                ElseIf ctlSearchMethod.SearchMethod = ucPtWzdP2.SearchPatientMethods.byName Then
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = ctlSearchMethod.Identifier.Length >= 8
                End If
                btnBack.Enabled = False
            Case 2  ' Search Patient by Name
                ctlWelcome.Visible = False
                ctlSearchMethod.Visible = False
                ctlPatientSearch.Visible = True
                ctlPatientSearch.BringToFront()
                ctlFileNoPanel.Visible = False
                btnBack.Enabled = True
                ctlDemographics.Visible = False
                ctlPatientSearch.txtLastName.Focus()
                ' the 'next' button is enabled once a patient is selected in the list 
            Case 3
                ctlWelcome.Visible = False
                ctlSearchMethod.Visible = False
                ctlPatientSearch.Visible = False
                ctlDemographics.Visible = False
                ctlFileNoPanel.Visible = True
                ctlFileNoPanel.BringToFront()
                btnNext.Enabled = ctlFileNoPanel.SelectedFileNo.Length > 2
                btnBack.Enabled = True
            Case 4
                ctlWelcome.Visible = False
                ctlSearchMethod.Visible = False
                ctlPatientSearch.Visible = False
                ctlFileNoPanel.Visible = False
                ctlDemographics.Visible = True
                ctlDemographics.BringToFront()
                btnNext.Enabled = False
                btnBack.Enabled = True
                ctlDemographics.FocusOnName()
        End Select
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnFinish_Click(sender As Object, e As EventArgs) Handles btnFinish.Click
        ' Validates the child controls before the required-field check, and a failed Save leaves
        ' the wizard open.
        ValidateChildren()
        If ctlDemographics.RequiredFieldsCompleted Then
            If ctlDemographics.Save Then
                Me.PatientID = ctlDemographics.PatientID
                ' Only a newly registered patient with a positive saved id gets a case. The case
                ' uses the type chosen on the file number panel and the current time.
                If _isNewPatient And PatientID > 0 Then
                    Try
                        Dim ptc As New PtDataAdaptor.PTCase()
                        ' to simplify the app, we create a new case per new patient
                        Me.CaseID = ptc.AddNewCase(ctlFileNoPanel.CaseTypeID, PatientID, Date.Now, g_HomeInstitutionID,
                                                   g_ConnectionString)
                    Catch ex As Exception
                        ' If adding the case fails, the error is shown, but the wizard still
                        ' closes with OK and CaseID is left unchanged.
                        CSError.CSErrorHandler.Show(ex)
                    End Try
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            MsgBox("One or more required field does not completed. Please enter again.",
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub ctlSearchMethod_PHNEntered(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles ctlSearchMethod.PHNEntered
        btnNext.Enabled = ctlSearchMethod.Identifier.Trim.Length > 0
    End Sub

    Private Sub ctlSearchMethod_SearchMethodSelected(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ctlSearchMethod.SearchMethodSelected
        btnNext.Enabled = ctlSearchMethod.SearchMethod <> ucPtWzdP2.SearchPatientMethods.none
    End Sub

    Private Sub ctlPatientSearch_PatientSelected(ByVal sender As Object, ByVal e As System.EventArgs) _
               Handles ctlPatientSearch.PatientSelected
        btnNext.Enabled = True
    End Sub

    Private Sub ctlDemographics_PatientDemographicsCompleted(sender As Object, e As PTDemographicCompletedEventArgs) _
        Handles ctlDemographics.PatientDemographicsCompleted
        ' Finish follows the demographics control's own completion event, apart from the
        ' required-field check made on click.
        btnFinish.Enabled = e.Comeleted
    End Sub

    Private Sub frmNewPtWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _isNewPatient = True
        ' When the file number panel reports that patients cannot be added, the user is warned,
        ' but the wizard stays open.
        ctlFileNoPanel.Open()
        If Not ctlFileNoPanel.CanAddPatient Then
            MsgBox(My.Resources.B055, MsgBoxStyle.Critical, Nothing)
        End If
    End Sub

    Private Sub ctlFileNoPanel_SelectedValueChanged(sender As Object, e As EventArgs) Handles ctlFileNoPanel.SelectedValueChanged
        Dim fileNo As String = ctlFileNoPanel.SelectedFileNo
        ' Uses the same more-than-two-character rule as step 3 and keeps the demographics file
        ' number matching the selection.
        If fileNo.Length > 2 Then
            ctlDemographics.FileNo = fileNo
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If
    End Sub
End Class
