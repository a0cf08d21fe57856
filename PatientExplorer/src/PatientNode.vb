' A patient node in a tree, whose children are that patient's case nodes. LoadStudies reads the
' patient's case list from a stored procedure and labels each case with NodeName. For each case it
' also calls GetUserCasePermission, which runs one more query, then fills a StudyNode, loads it
' and expands it if the case is active. AddNewCase asks the user for a case type, creates the case
' and adds a matching child node with empty diagnosis fields. All database access depends on the
' globals g_ConnectionString and g_UserID, and errors are shown to the user instead of being
' thrown.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PtDataAdaptor

Public Class PatientNode
    Inherits TreeNode

    Private _parentNode As StudyNode
    Public Property PatientID As Integer
    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub New(patientID As Integer, patientName As String)
        MyBase.New(patientName)
        Me.PatientID = patientID

        ImageIndex = 0
        SelectedImageIndex = 1

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub LoadStudies()
        ' The connection is only closed in Finally, so it is released on both success and error.
        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetPatientCaseList", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PatientID", Me.PatientID))
            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader
            While rdr.Read
                Dim caseTypeName = rdr.Item("CaseTypeName").ToString

                ' The culture name is lower-cased and checked for a "zh-" prefix, so a culture
                ' name such as "zh-CN" switches to the CaseTypeNameZh column. The chosen name is
                ' used for both the label and StudyName.
                If System.Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") = True Then
                    caseTypeName = rdr.Item("CaseTypeNameZh").ToString
                End If

                Dim isActiveCase As Boolean = True
                ' A Status of exactly 9999 marks the case inactive. An inactive case gets the B050
                ' text added to its label and is never auto-expanded below.
                If rdr.Item("Status") = 9999 Then
                    isActiveCase = False
                End If

                ' The label is built from the row's own values. VinV goes through CBool, so a
                ' DBNull in that column throws and ends the whole load.
                Dim studyNodeText = NodeName(caseTypeName,
                                        rdr.Item("InstitutionAbbrev").ToString,
                                        isActiveCase,
                                        rdr.Item("DiseaseType").ToString,
                                        rdr.Item("DiseaseValve").ToString,
                                        rdr.Item("DiseaseSeverity").ToString,
                                        rdr.Item("ProcType").ToString,
                                        CBool(rdr.Item("VinV")),
                                        rdr.Item("VinVPosition").ToString)

                Dim caseNode As New StudyNode(Me, studyNodeText, isActiveCase)
                With caseNode
                    .PatientID = PatientID
                    .CaseTypeID = rdr.Item("CaseTypeID")
                    .CaseID = rdr.Item("CaseID")
                    .InstitutionID = CInt(rdr.Item("InstitutionID"))
                    .InstitutionName = rdr.Item("InstitutionName").ToString
                    .InstitutionAbbrev = rdr.Item("InstitutionAbbrev").ToString
                    .StudyName = caseTypeName
                    ' The permission query opens its own connection while this reader is still
                    ' open, so each case row costs one more database round trip.
                    .UserCaseAccessPermission = GetUserCasePermission(rdr.Item("CaseID"))
                    .ProcedureType = rdr.Item("ProcType").ToString
                    .VinV = CType(rdr.Item("VinV"), Boolean)
                    .VinVPosition = rdr.Item("VinVPosition").ToString
                    .DiseaseType = rdr.Item("DiseaseType").ToString
                    .DiseaseValve = rdr.Item("DiseaseValve").ToString
                    .DiseaseSeverity = rdr.Item("DiseaseSeverity").ToString

                    .Load()
                    ' Only active cases are expanded, so inactive cases stay collapsed after
                    ' loading.
                    If isActiveCase Then .Expand()
                End With

            End While
            ' If any row throws, execution skips this Close and goes to Catch. Nodes already added
            ' for earlier rows stay in the tree.
            rdr.Close()


        Catch ex As Exception
            ' Errors are shown as a critical message box and not re-thrown, so the caller cannot
            ' tell that loading stopped early.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not (cn Is Nothing) Then
                If cn.State = ConnectionState.Open Then cn.Close()
            End If
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------
    Private Function NodeName(studyName As String, institution As String, isActiveStudy As Boolean, diseaseType As String, diseaseValve As String, diseaseSeverity As String, procedureType As String, vinv As Boolean, vinvPosition As String) As String
        ' NodeName joins the non-empty parts in a fixed order, separated by ", ": disease type,
        ' procedure type, VinV position, then the inactive marker. Example: study "S", institution
        ' "I", disease "D", procedure "P", vinv True and position "A|B" on an active case gives "S
        ' @I (D, P, A+B VinV)". If every part is empty and the case is active, the result is just
        ' "S @I".
        Dim nodeText As String
        Dim diagnosis = ""
        If diseaseType.Length > 0 Then diagnosis = diseaseType
        If procedureType.Length > 0 Then
            If diagnosis.Length = 0 Then
                diagnosis = procedureType
            Else
                diagnosis &= String.Format(", {0}", procedureType)
            End If
        End If
        ' A VinV flag with an empty position adds nothing. Each "|" in the position is shown as
        ' "+".
        If vinv = True And vinvPosition.Length > 0 Then
            If diagnosis.Length = 0 Then
                diagnosis = String.Format("{0} VinV", vinvPosition.Replace("|", "+"))
            Else
                diagnosis &= String.Format(", {0} VinV", vinvPosition.Replace("|", "+"))
            End If
        End If
        If isActiveStudy = False Then
            If diagnosis.Length = 0 Then
                diagnosis = My.Resources.B050
            Else
                diagnosis &= String.Format(", {0}", My.Resources.B050)
            End If
        End If
        If diagnosis.Length > 0 Then
            nodeText = String.Format("{0} @{1} ({2})", studyName, institution, diagnosis)
        Else
            nodeText = String.Format("{0} @{1}", studyName, institution)
        End If

        Return nodeText
    End Function

    '----------------------------------------------------------------------------------------------------------------------------
    Private Function GetUserCasePermission(caseID As Integer) As PTFormAdaptor.CaseAccessPermissions
        ' The result starts at NoAccess and stays there if no row is returned, the first column is
        ' DBNull, or the query throws.
        Dim result = PTFormAdaptor.CaseAccessPermissions.NoAccess

        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("cssp_CanAccessCase", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
            cn.Open()
            Dim rdr As SqlDataReader = cmd.ExecuteReader
            If rdr.Read Then
                ' Only the first column of the first row is read, and it is converted to the
                ' permission enum.
                If Not IsDBNull(rdr(0)) Then result = rdr(0)
            End If
            rdr.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return result

    End Function

    '----------------------------------------------------------------------------------------------------------------------------
    Public Function AddNewCase() As StudyNode

        ' The value -1 marks that no case was created. It stays -1 when the user cancels
        ' (caseTypeID not above zero) or when creation throws.
        Dim caseID = -1
        Dim selector As New CaseSelector
        Dim caseTypeID = selector.SelectCaseType
        Dim caseTypeName = selector.CaseTypeName
        If caseTypeID > 0 Then
            Try
                Dim institutionID As Int16 = g_HomeInstitutionID
                Dim createDate As Date = DateTime.Now

                Dim ptc As New PTCase    'PT-Cases Windows class
                ' The new case uses the patient ID from g_PatientInfo, the user's home institution
                ' and the current local time.
                caseID = ptc.AddNewCase(caseTypeID, g_PatientInfo.PatientID, createDate, institutionID, g_ConnectionString)

            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            End Try
        End If

        If caseID > 0 Then
            ' The label here is "Type (home institution name)". This differs from the "Type
            ' @Abbrev (...)" format that NodeName gives loaded cases.
            Dim nodeText = String.Format("{0} ({1})", caseTypeName, g_UserInfo.HomeInstitutionName)
            Dim caseNode As New StudyNode(Me, nodeText, True)
            With caseNode
                .PatientID = Me.PatientID
                .CaseTypeID = caseTypeID
                .CaseID = caseID
                .InstitutionID = g_HomeInstitutionID
                .InstitutionName = g_UserInfo.HomeInstitutionName
                .InstitutionAbbrev = g_UserInfo.HomeInstitutionAbbrev
                .StudyName = caseTypeName
                ' Permission is read back from the database for the new case rather than assumed.
                .UserCaseAccessPermission = GetUserCasePermission(caseID)
                .ProcedureType = ""
                .VinV = False
                .VinVPosition = ""
                .DiseaseType = ""
                .DiseaseValve = ""
                .DiseaseSeverity = ""

                .Load()
                .Expand()

            End With

            Return caseNode
        Else
            ' The caller must check for Nothing, because it is returned both when the user cancels
            ' and when creation fails.
            Return Nothing

        End If


    End Function

End Class
