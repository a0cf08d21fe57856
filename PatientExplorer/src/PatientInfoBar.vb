''' <summary>
''' Shows a one-line demographic header for the patient held in the shared g_PatientInfo record,
''' which it reads and updates along with the other g_ connection and user globals. OpenPatient,
''' EditPatient and the delete button all route through RefreshPatientData, which loads
''' demographics, fills the labels, lays them out and raises PatientOpened. OpenResult records
''' whether that load succeeded and is set before the event fires. CanViewPatientID decides whether
''' full name, birth date and sex are shown and whether the edit and delete buttons appear. Its
''' value should be set before a patient is opened, because RefreshPatientData reads it.
''' </summary>
Friend Class PatientInfoBar
    Public Event PatientOpened As EventHandler
    Public Event PatientDeleted As EventHandler

    Private _patientGUID As String = ""
    Private _canViewPatientID As Boolean

    Public Property CanViewPatientID As Boolean
        Get
            Return _canViewPatientID
        End Get
        Set(value As Boolean)
            ' Changing visibility changes the row widths, so the labels are laid out again
            ' straight away.
            _canViewPatientID = value
            btnDelete.Visible = value
            btnEdit.Visible = value

            LayoutControls()

        End Set
    End Property

    Public ReadOnly Property PatientGuid As String
        Get
            Return _patientGUID
        End Get
    End Property


    Public ReadOnly Property PatientID As Integer
        Get
            ' These accessors return 0 or an empty string before any patient has been opened, so
            ' callers need no null check.
            If g_PatientInfo Is Nothing Then Return 0
            Return g_PatientInfo.PatientID
        End Get
    End Property

    Public ReadOnly Property FileNo As String
        Get
            If g_PatientInfo Is Nothing Then Return String.Empty
            Return g_PatientInfo.FileNo
        End Get
    End Property

    Public ReadOnly Property PatientAbbrev As String
        Get
            If g_PatientInfo Is Nothing Then Return String.Empty
            Return g_PatientInfo.PatientAbbrev
        End Get
    End Property

    Public Property DeleteButtonEnabled As Boolean
        Get
            Return btnDelete.Enabled
        End Get
        Set(value As Boolean)
            btnDelete.Enabled = value
        End Set
    End Property

    Public Property OpenResult As Boolean

    ''' <summary>
    ''' Passing 0 collapses the bar and clears the shared record instead of querying the database.
    ''' </summary>
    Public Sub OpenPatient(patientID As Integer)
        ' The shared record is created on first use and reused after that, so other readers of
        ' g_PatientInfo see the new ID.
        If g_PatientInfo Is Nothing Then
            g_PatientInfo = New DalviZo.PatientInfoDataGroup With {.PatientID = patientID}
        Else
            g_PatientInfo.PatientID = patientID
        End If
        RefreshPatientData()
    End Sub

    Private Sub LayoutControls()
        Me.SuspendLayout()
        ' Labels are placed left to right with 24-pixel gaps. For example, a name at Left 10 and
        ' Width 100 puts Sex at 134. A Sex width of 30 puts BirthDate at 188, and a BirthDate
        ' width of 70 puts PID at 306 because of the doubled gap.
        Dim nextleft = PatientNameLabel.Left + PatientNameLabel.Width + 24
        SexLabel.Left = nextleft
        nextleft += SexLabel.Width + 24
        BirthDateLabel.Left = nextleft
        nextleft += BirthDateLabel.Width + 24 + 24
        PIDLabel.Left = nextleft
        '-------- These Fields are Hidden Sometimes
        nextleft = FileNoLabel.Left + FileNoLabel.Width + 24
        ' The second row starts after FileNo. PHN and its caption take up space only when PHN has
        ' text, and the implantation pair is placed after whatever came before it.
        If PHNLabel.Text.Length > 0 Then
            lblPHN.Left = nextleft
            nextleft += lblPHN.Width + 9
            PHNLabel.Left = nextleft
            nextleft += PHNLabel.Width + 24
            lblPHN.Visible = True
        Else
            lblPHN.Visible = False
        End If

        ' Alter the Implantation Date Position
        ' Depending on the PHN
        If ImplantationLabel.Visible Then
            Label1.Left = nextleft
            nextleft += Label1.Width + 9
            ImplantationLabel.Left = nextleft
        End If


        ' Height is reset to fit the labels, including after a zero ID collapsed the bar.
        Me.Height = FileNoLabel.Top + FileNoLabel.Height + 6
        Me.ResumeLayout()

    End Sub

    Private Sub RefreshPatientData()
        ' OpenResult stays False unless every load step below finishes.
        OpenResult = False
        If g_PatientInfo.PatientID = 0 Then
            Me.Height = 0
            g_PatientInfo.Clear()

        Else
            Dim pidInfo As New PtDataAdaptor.PTDemographics()
            If pidInfo.OpenPatient(g_PatientInfo.PatientID, g_ConnectionString, g_UserID, g_HomeInstitutionID) Then
                g_PatientInfo.LoadXML(pidInfo.PIDString)

                FileNoLabel.Text = pidInfo.FileNo
                Dim bDate As DateTime
                BirthDateLabel.Text = String.Empty
                ' Without permission only the abbreviation is shown, and the birth date stays
                ' blank.
                If CanViewPatientID Then
                    PatientNameLabel.Text = pidInfo.FullName
                    If DateTime.TryParse(pidInfo.BirthDate, bDate) Then
                        BirthDateLabel.Text = bDate.ToShortDateString
                    End If

                    ' For cultures such as zh-CN, the codes M and F are shown as the Chinese words
                    ' for male and female. Other codes pass through unchanged.
                    If Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then
                        Select Case pidInfo.Sex
                            Case "M"
                                SexLabel.Text = "男"
                            Case "F"
                                SexLabel.Text = "女"
                            Case Else
                                SexLabel.Text = pidInfo.Sex
                        End Select

                    Else
                        SexLabel.Text = pidInfo.Sex
                    End If


                Else
                    PatientNameLabel.Text = pidInfo.PatientAbbrev

                End If

                ' If the full name comes back empty, the abbreviation is shown instead, so the bar
                ' never has a blank name.
                If PatientNameLabel.Text.Length = 0 Then
                    PatientNameLabel.Text = pidInfo.PatientAbbrev

                End If

                ' The raw database ID is shown only to system administrators.
                If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.SysAdmin Then
                    PIDLabel.Text = $"DB ID: ({g_PatientInfo.PatientID})"
                    PIDLabel.Visible = True
                Else
                    PIDLabel.Visible = False
                End If

                ' Need to Get the Implantation Data here
                Dim implantationDate As Date = pidInfo.GetImplantationDate(g_PatientInfo.PatientID, g_ConnectionString)
                ' A Date compared with Nothing is compared with its default value, so a missing
                ' implantation date hides both the caption and the value.
                If implantationDate <> Nothing Then
                    ImplantationLabel.Text = implantationDate.ToShortDateString
                    Label1.Visible = True
                    ImplantationLabel.Visible = True
                Else
                    Label1.Visible = False
                    ImplantationLabel.Visible = False
                End If

                _patientGUID = pidInfo.GUID
                ' Layout runs after every label text and visibility is final, because positions
                ' depend on their widths.
                LayoutControls()
                OpenResult = True
            Else
                g_PatientInfo.Clear()
                OpenResult = False
            End If

        End If
        ' The event fires on every path: a zero ID, a failed load or a successful load. Handlers
        ' should check OpenResult.
        RaiseEvent PatientOpened(Me, New EventArgs)
    End Sub



    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        EditPatient()
    End Sub

    Public Sub EditPatient()
        If g_PatientInfo Is Nothing Then Return
        If g_PatientInfo.PatientID <= 0 Then Return

        Using demographicsDialog As New PatientDemographicsDialog With {.PatientID = g_PatientInfo.PatientID, .ConnectionString = g_ConnectionString}
            If demographicsDialog.ShowDialog = DialogResult.OK Then
                ' The bar reloads only when the dialog returns OK, so cancelled edits leave the
                ' labels untouched.
                RefreshPatientData()
            End If
        End Using
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        If g_PatientInfo Is Nothing Then Return
        If g_PatientInfo.PatientID <= 0 Then Return
        ' The confirmation text is built from two resource strings joined by a newline.
        If MsgBox(My.Resources.B001 & vbNewLine & My.Resources.B002, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

            Dim db As New PtDataAdaptor.PTDemographics()

            If db.DeletePatient(g_PatientInfo.PatientID, g_ConnectionString, g_UserID, g_HomeInstitutionID) Then
                MsgBox(My.Resources.B003, MsgBoxStyle.Information)
                g_PatientInfo.Clear()
                RaiseEvent PatientDeleted(Me, New EventArgs)

            End If


            ' This reload runs whether or not the delete succeeded, so PatientOpened always
            ' follows a confirmed delete attempt.
            RefreshPatientData()
        End If

    End Sub
End Class
