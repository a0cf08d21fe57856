' Opens a patient form in a modal window after checking, through stored procedures, how much
' access the current user has to the form's case. Each public Open overload fills the shared
' _formInfo record, either from the caller's arguments or from cssp_GetPtFormProperties. It then
' asks CanOpen for the access level, settles the read-only flag and hands the form text to
' OpenForm, which picks the dialog by form type. The outcome is kept in _openResult so callers can
' read OpenResult afterwards. Connection, user and patient details come from shared globals such
' as g_ConnectionString, g_UserInfo and g_PatientInfo.
Imports System.Data.SqlClient
Imports PtDataAdaptor
Imports System.Windows.Forms
Imports DalviZo


Public Class PTFormAdaptor
    ''' <summary>
    ''' Access levels compared against the value CanOpen returns. Opening needs ReadOnly (1) or
    ''' higher, so any level below it, such as NoAccess, blocks. The values are not consecutive, so
    ''' checks use &gt;= rather than equality.
    ''' </summary>
    Public Enum CaseAccessPermissions
        NoAccess = 0
        [ReadOnly] = 1
        Update = 3
        FullControl = 255
    End Enum


    ''' <summary>
    ''' One form record reused across opens. Each Open overwrites its fields and OpenForm serialises
    ''' it with ToXML for the dialog, so the adaptor holds one form's details at a time.
    ''' </summary>
    Private ReadOnly _formInfo As New FormInfoDataGroup("")

    Private _languageID As Short

    Private _openResult As FormOpenResults

    Public Property SystemName As String = String.Empty

    Public Property DataReview As Boolean

    ''' <summary>
    ''' Reads and writes the shared g_UserInfo. Setting it parses the text into the existing object,
    ''' or creates that object when none exists yet, so everything using the global sees the same
    ''' user.
    ''' </summary>
    Public Property UserInfo As String
        Get
            If g_UserInfo Is Nothing Then
                Return String.Empty
            Else
                Return g_UserInfo.XMLString
            End If

        End Get
        Set(value As String)
            If g_UserInfo Is Nothing Then
                g_UserInfo = New UID(value)
            Else
                g_UserInfo.Parse(value)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Only stored here; OpenForm passes it to whichever dialog it shows.
    ''' </summary>
    Public WriteOnly Property LanguageID As Short
        Set(value As Short)
            _languageID = value
        End Set
    End Property

    Public Property MultipleForm As Boolean

    Public Enum FormOpenResults
        Succeed
        NoAccessPermission
        OtherFailure
    End Enum

    ''' <summary>
    ''' Holds the result of the last Function overload of Open; the Sub overload never updates it.
    ''' </summary>
    Public Property OpenResult As FormOpenResults
        Get
            Return _openResult
        End Get
        Set(value As FormOpenResults)
            _openResult = value
        End Set
    End Property

    ''' <summary>
    ''' Overload for a folder item. It asks IsCaseReadOnly for the read-only argument, delegates to
    ''' the full overload and returns the result that overload left in _openResult.
    ''' </summary>
    Public Function Open(itemProperty As PTFolderProperties, patientID As Integer) As FormOpenResults

        _openResult = FormOpenResults.OtherFailure
        ' Builds the institution details from the item's InstitutionInfo value so the abbreviation
        ' and name can be passed on separately.
        Dim institutionInfo As New InstitutionInfo(itemProperty.InstitutionInfo)
        Open(patientID, itemProperty.CaseID, itemProperty.FormType, itemProperty.FormID, itemProperty.Caption,
             IsCaseReadOnly(itemProperty.CaseID),
             itemProperty.Locked, itemProperty.InstitutionID, institutionInfo.InstitutionAbbrev, institutionInfo.InstitutionName)
        Return _openResult
    End Function

    ''' <summary>
    ''' Opens a form whose properties the caller already knows. With ReadOnly access or higher and a
    ''' positive form type, it rebuilds _formInfo from the arguments, loads the signature when the
    ''' form is locked, and reads and shows the stored form text. For example, CanOpen giving 3
    ''' (Update) with formTypeID 5 proceeds, while CanOpen giving 0, or formTypeID 0, returns
    ''' NoAccessPermission.
    ''' </summary>
    Public Function Open(patientID As Integer, caseID As Integer, formTypeID As Short, formID As Integer, formName As String,
                         [readOnly] As Boolean, locked As Boolean,
                         institutionID As Integer, institutionAbbrev As String, institutionName As String) As FormOpenResults

        _openResult = FormOpenResults.OtherFailure

        ' CanOpen returns 0 when its lookup fails or finds no row, so a database error ends here
        ' as a denial. Because And evaluates both sides, CanOpen runs even when formTypeID is not
        ' positive.
        If CanOpen(caseID) >= CaseAccessPermissions.ReadOnly And formTypeID > 0 Then
            _formInfo.Clear()

            _formInfo.CaseID = caseID
            _formInfo.PatientID = patientID
            _formInfo.FormTypeID = formTypeID
            _formInfo.FormReadOnly = [readOnly]
            _formInfo.FormLocked = locked
            _formInfo.FormID = formID
            _formInfo.InstitutionID = institutionID
            _formInfo.InstitutionAbbrev = institutionAbbrev
            _formInfo.InstitutionName = institutionName
            _formInfo.FormName = formName

            ' Signature details are fetched only for locked forms; for unlocked forms those fields
            ' stay as Clear left them.
            If locked Then
                GetSignatureInfo(formID)
            End If

            ' A caller's True is kept. A False is rechecked against the case, so the case's
            ' setting can still make the form read-only.
            If Not [readOnly] Then
                _formInfo.FormReadOnly = IsCaseReadOnly(caseID)
            End If

            'Open the form from here
            OpenForm(ReadFormData(_formInfo.FormID))
            ' OpenForm is modal and handles its own exceptions, so Succeed is set once the dialog
            ' has closed.
            _openResult = FormOpenResults.Succeed

        Else
            _openResult = FormOpenResults.NoAccessPermission
        End If

        Return _openResult

    End Function

    ''' <summary>
    ''' Copies the signer ID, signing time and signer name from cssp_GetFormSignatureInfo into
    ''' _formInfo. A missing row or a null UserID leaves those fields unchanged, and errors go to
    ''' CSErrorHandler rather than to the caller.
    ''' </summary>
    Private Sub GetSignatureInfo(formID As Integer)
        Dim cn As New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_GetFormSignatureInfo", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@FormID", formID))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()

            If dr.Read AndAlso Not IsDBNull(dr("UserID")) Then
                _formInfo.SignatureUserID = CType(dr("UserID"), Integer)
                _formInfo.SignatureTime = CType(dr("SignatureDate"), String)
                _formInfo.SignatureUserName = dr("SignedBy").ToString
            End If


            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' Closes the connection on every path, including when the reader or command threw
            ' before it could be closed.
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Opens a form known only by its ID. GetFormProperties loads the case, type, patient and lock
    ''' state, the patient demographics are reloaded into g_PatientInfo, and the stored form text is
    ''' then shown.
    ''' </summary>
    Public Function Open(formID As Integer) As FormOpenResults
        _formInfo.FormID = formID
        _openResult = FormOpenResults.OtherFailure

        ' A connection string of ten characters or fewer gives OtherFailure without touching the
        ' database.
        If g_ConnectionString.Length <= 10 Then
            _openResult = FormOpenResults.OtherFailure
            Return _openResult
        End If


        ' GetFormProperties returns False when no row is found or an error occurs, which leaves
        ' the result at OtherFailure.
        Dim found As Boolean = GetFormProperties(formID)
        ' A form that is found but may not be opened is a denial, as in the other Open overload.
        If found Then _openResult = FormOpenResults.NoAccessPermission
        If found AndAlso
           (CanOpen(_formInfo.CaseID) >= CaseAccessPermissions.ReadOnly And _formInfo.FormTypeID > 0) Then

            ' A locked form is always read-only; an unlocked one falls back to the case's
            ' read-only setting.
            _formInfo.FormReadOnly = _formInfo.FormLocked
            If Not _formInfo.FormReadOnly Then
                _formInfo.FormReadOnly = IsCaseReadOnly(_formInfo.CaseID)
            End If

            Dim patientData As New PTDemographics
            ' g_PatientInfo.PatientID was filled by GetFormProperties. If the demographics cannot
            ' be loaded, the patient record is cleared before the dialog receives it.
            If patientData.OpenPatient(g_PatientInfo.PatientID, g_ConnectionString, g_UserID, CType(g_HomeInstitutionID, Short)) Then
                g_PatientInfo.LoadXML(patientData.PIDString)
            Else
                g_PatientInfo.Clear()
            End If

            'Open the form from here
            OpenForm(ReadFormData(_formInfo.FormID))
            _openResult = FormOpenResults.Succeed

        End If
        Return _openResult
    End Function

    ''' <summary>
    ''' Shows form text supplied by the caller instead of reading it from the database, and always
    ''' opens it read-only. With checkOpenPermission False the access check is skipped and ReadOnly
    ''' is assumed. A NoAccess result shows message B023, while other refusals and a form that is
    ''' not found end without a message.
    ''' </summary>
    Public Sub Open(patientID As Integer, formID As Integer, formData As String, checkOpenPermission As Boolean)
        If g_ConnectionString.Length <= 10 Then
            Exit Sub
        End If

        _formInfo.FormID = formID
        If GetFormProperties(formID) Then
            Dim accessLevel As Short = CaseAccessPermissions.ReadOnly
            If checkOpenPermission Then
                accessLevel = CanOpen(_formInfo.CaseID)
            End If

            If accessLevel >= CaseAccessPermissions.ReadOnly And _formInfo.FormTypeID > 0 Then
                _formInfo.FormReadOnly = True
                Dim patientData As New PTDemographics
                If patientData.OpenPatient(patientID, g_ConnectionString, g_UserID, CType(g_HomeInstitutionID, Short)) Then
                    g_PatientInfo.LoadXML(patientData.PIDString)
                Else
                    g_PatientInfo.Clear()

                End If


                'open the form from here
                OpenForm(formData)

            ElseIf accessLevel = CaseAccessPermissions.NoAccess Then
                MsgBox(My.Resources.B023, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears _formInfo and prepares the shared g_PatientInfo, then fills both from the first row
    ''' of cssp_GetPtFormProperties. Returns True only when a row was read; when no row is found, or
    ''' any error occurs, it keeps the default False and shows errors in a message box.
    ''' </summary>
    Private Function GetFormProperties(formID) As Boolean

        _formInfo.Clear()
        _formInfo.FormID = formID

        ' Creates the shared patient record on first use; otherwise calls Clean on the existing
        ' one before PatientID is overwritten.
        If g_PatientInfo Is Nothing Then
            g_PatientInfo = New PatientInfoDataGroup
        Else
            g_PatientInfo.Clean()
        End If

        Dim cn As New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_GetPtFormProperties", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@FormID", formID))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()

            If dr.Read Then
                _formInfo.CaseID = CType(dr("CaseID"), Integer)
                _formInfo.FormTypeID = CType(dr("FormTypeID"), Short)
                _formInfo.FormName = dr("FormTypeName").ToString
                g_PatientInfo.PatientID = CType(dr("PatientID"), Integer)
                _formInfo.InstitutionID = CType(dr("InstitutionID"), Short)
                _formInfo.InstitutionAbbrev = dr("InstitutionAbbrev").ToString
                _formInfo.InstitutionName = dr("InstitutionName").ToString
                _formInfo.FormLocked = CBool(dr("Locked"))

                GetFormProperties = True
            End If

            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Shows the form as a modal dialog, handing it the connection, watermark text, form XML,
    ''' patient XML, user XML, language and form text. Form type 24 uses MedicationForm and every
    ''' other type uses DataFormWindow, which also receives DataReview and MultipleForm. Exceptions
    ''' from the dialog are shown in a message box and not rethrown, and both paths dispose the
    ''' window after it closes.
    ''' </summary>
    Private Sub OpenForm(formData As String)

        If _formInfo.FormTypeID = 24 Then
            Using frmMedication As New TAVI.MedicationForm
                Try
                    frmMedication.ConnectionString = g_ConnectionString
                    frmMedication.PageWaterMaker = Me.SystemName
                    frmMedication.FormInfo = _formInfo.ToXML
                    frmMedication.PatientInfo = g_PatientInfo.ToXML
                    frmMedication.UserInfo = g_UserInfo.XMLString
                    frmMedication.LanguageID = _languageID
                    frmMedication.FormData = formData
                    frmMedication.ShowDialog()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End Using


        Else
            Dim frm As New TAVI.DataFormWindow
            With frm
                .ConnectionString = g_ConnectionString
                .PageWaterMaker = Me.SystemName
                .FormInfo = _formInfo.ToXML
                .PatientInfo = g_PatientInfo.ToXML
                .UserInfo = g_UserInfo.XMLString
                .DataReview = Me.DataReview
                .LanguageID = _languageID
                .MultipleForm = MultipleForm
                .FormData = formData

                Try
                    .ShowDialog()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                Finally
                    .Dispose()
                End Try


            End With
        End If




    End Sub


    ''' <summary>
    ''' Returns the user's access level for the case from the first column of cssp_CanAccessCase. A
    ''' null value, no row or an error leaves the default of 0, which the Open overloads treat as
    ''' NoAccess.
    ''' </summary>
    Private Function CanOpen(caseID As Integer) As Short

        Dim cn As New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_CanAccessCase", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()

            If dr.Read AndAlso Not IsDBNull(dr(0)) Then
                CanOpen = CType(dr(0), Short)
            End If

            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    Public Function IsCaseReadOnly(caseID As Integer) As Boolean
        ' Starts as True so that a missing row or a database error makes the case read-only;
        ' otherwise the first column of cssp_IsCaseReadOnly decides.
        IsCaseReadOnly = True

        Dim cn As New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_IsCaseReadOnly", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()

            If dr.Read Then
                IsCaseReadOnly = CType(dr(0), Boolean)
            End If

            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the stored form text from cssp_OpenPtForm. It returns an empty string for IDs of
    ''' zero or less, when no row is found, or on an error.
    ''' </summary>
    Public Function ReadFormData(formID As Integer) As String
        ReadFormData = String.Empty
        If formID <= 0 Then
            Exit Function
        End If

        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            Dim storedProc As String = "cssp_OpenPtForm"

            Dim cmd As New SqlCommand(storedProc, cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add("@FormID", SqlDbType.Int, -1)
            cmd.Parameters("@FormID").Value = formID
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))

            cn.Open()
            ' CloseConnection makes closing the reader also close the connection, so the Finally
            ' check normally finds the connection already closed.
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            If dr.Read Then
                ReadFormData = dr("FormData").ToString
            End If

            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function
End Class
