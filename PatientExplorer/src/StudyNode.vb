' Represents one study (case) of a patient as a tree node, carrying the case's identifiers,
' institution, status, access permission and descriptive fields. The constructor attaches the node
' to its parent and chooses its icons from the active flag. Load then queries the case's form
' types and creates one form node per row, plus one other-document node, copying this node's
' context into each. The Can functions decide from the global user info and these fields which
' actions are allowed, while the action methods open dialogs or call PTCase with the global
' connection string.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports PtDataAdaptor

Public Class StudyNode
    Inherits System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Set from the constructor's parent argument.
    ''' </summary>
    Private _parentNode As PatientNode
    Private _PatientID As Integer
    Private _CaseTypeID As Integer
    Private _StudyName As String
    Private _CaseID As Integer
    Private _InstitutionID As Integer
    Private _InstitutionAbbrev As String
    Private _InstitutionName As String
    Private _ActiveStudy As Boolean
    ''' <summary>
    ''' The current user's permission on this case. CanCloseCase and CanReopenCase use it, and Load
    ''' copies it to the nodes it creates.
    ''' </summary>
    Private _UserCaseAccessPermission As PTFormAdaptor.CaseAccessPermissions
    '----------------
    Private _ProcedureType As String = ""
    Private _VinV As Boolean
    Private _VinVPosition As String = ""
    Private _DiseaseType As String = ""
    Private _DiseaseValve As String = ""
    Private _DiseaseSeverity As String = ""
    Public Property PatientID As Integer
        Get
            Return Me._PatientID
        End Get
        Set(value As Integer)
            Me._PatientID = value
        End Set
    End Property
    Public Property CaseTypeID As Integer
        Get
            Return Me._CaseTypeID
        End Get
        Set(value As Integer)
            Me._CaseTypeID = value
        End Set
    End Property
    Public Property StudyName As String
        Get
            Return Me._StudyName
        End Get
        Set(value As String)
            Me._StudyName = value
        End Set
    End Property
    Public Property CaseID As Integer
        Get
            Return Me._CaseID
        End Get
        Set(value As Integer)
            Me._CaseID = value
        End Set
    End Property
    Public Property InstitutionID As Integer
        Get
            Return Me._InstitutionID
        End Get
        Set(value As Integer)
            Me._InstitutionID = value
        End Set
    End Property
    Public Property InstitutionAbbrev As String
        Get
            Return Me._InstitutionAbbrev
        End Get
        Set(value As String)
            Me._InstitutionAbbrev = value
        End Set
    End Property
    Public Property InstitutionName As String
        Get
            Return Me._InstitutionName
        End Get
        Set(value As String)
            Me._InstitutionName = value
        End Set
    End Property
    Public Property ActiveStudy As Boolean
        Get
            Return Me._ActiveStudy
        End Get
        Set(value As Boolean)
            Me._ActiveStudy = value
        End Set
    End Property
    Public Property UserCaseAccessPermission As PTFormAdaptor.CaseAccessPermissions
        Get
            Return Me._UserCaseAccessPermission
        End Get
        Set(value As PTFormAdaptor.CaseAccessPermissions)
            Me._UserCaseAccessPermission = value
        End Set
    End Property
#Region "--- new properties ----"
    Public Property ProcedureType As String
        Get
            Return Me._ProcedureType
        End Get
        Set(value As String)
            Me._ProcedureType = value
        End Set
    End Property
    Public Property VinV As Boolean
        Get
            Return Me._VinV
        End Get
        Set(value As Boolean)
            Me._VinV = value
        End Set
    End Property
    Public Property VinVPosition As String
        Get
            Return Me._VinVPosition
        End Get
        Set(value As String)
            Me._VinVPosition = value
        End Set
    End Property
    Public Property DiseaseType As String
        Get
            Return Me._DiseaseType
        End Get
        Set(value As String)
            Me._DiseaseType = value
        End Set
    End Property
    Public Property DiseaseValve As String
        Get
            Return Me._DiseaseValve
        End Get
        Set(value As String)
            Me._DiseaseValve = value
        End Set
    End Property
    Public Property DiseaseSeverity As String
        Get
            Return Me._DiseaseSeverity
        End Get
        Set(value As String)
            Me._DiseaseSeverity = value
        End Set
    End Property
#End Region
#Region "--- Constructor ----"
    ''' <summary>
    ''' The constructor adds the node to parent.Nodes itself, so callers must not add it again.
    ''' Active studies use image 0 normally and 1 when selected; closed studies use image 2 for
    ''' both.
    ''' </summary>
    Public Sub New(ByVal parent As TreeNode, ByVal studyCaption As String, isActiveStudy As Boolean)
        MyBase.New(studyCaption)
        Me._parentNode = parent
        parent.Nodes.Add(Me)
        Me.ActiveStudy = isActiveStudy
        If isActiveStudy Then
            Me.ImageIndex = 0
            Me.SelectedImageIndex = 1
        Else
            Me.ImageIndex = 2
            Me.SelectedImageIndex = 2
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Call Load after CaseTypeID, InstitutionID and CaseID are set, because the stored procedure
    ''' is filtered by those three values. The context values are copied into each new node at load
    ''' time. Later changes on this node, such as those made by ShowStudyProperties, therefore do
    ''' not reach nodes that already exist.
    ''' </summary>
    Public Sub Load()
        Using cn As New SqlConnection(g_ConnectionString)
            Try
                Using cmd As New SqlCommand("usp_GetCaseMultipleFormTypes", cn) With {.CommandType = CommandType.StoredProcedure}
                    With cmd
                        .Parameters.Add(New SqlParameter("@CaseTypeID", Me.CaseTypeID))
                        .Parameters.Add(New SqlParameter("@InstitutionID", Me.InstitutionID))
                        .Parameters.Add(New SqlParameter("@CaseID", Me.CaseID))
                        cn.Open()
                        Dim dr As SqlDataReader = cmd.ExecuteReader()
                        ' Each row supplies FormLabel as the caption and FormTypeID as the form
                        ' type. FormTypeID must be convertible to Integer.
                        Do While dr.Read()
                            Dim d As String = dr("FormLabel").ToString()
                            Dim newNode As New MultiformNode(Me, CInt(dr("FormTypeID")), d)
                            newNode.PatientID = Me.PatientID
                            newNode.CaseTypeID = Me.CaseTypeID
                            newNode.CaseID = Me.CaseID
                            newNode.StudyName = Me.StudyName
                            newNode.InstitutionID = Me.InstitutionID
                            newNode.InstitutionAbbrev = Me.InstitutionAbbrev
                            newNode.InstitutionName = Me.InstitutionName
                            newNode.ActiveStudy = Me.ActiveStudy
                            newNode.UserCaseAccessPermission = Me.UserCaseAccessPermission
                        Loop
                        dr.Close()
                    End With
                End Using
            Catch ex As Exception
                ' A database error is reported through CSErrorHandler and is not rethrown, so Load
                ' still goes on to add the other-document node below.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cn.State = ConnectionState.Open Then cn.Close()
                cn.Dispose()
            End Try
        End Using

        '--- add the other document node ----
        Dim newNode1 As New OtherDocNode(Me, Me.CaseID)
        ' The other-document node is created whether or not the query succeeded or returned any
        ' rows.
        newNode1.ActiveStudy = Me.ActiveStudy
        newNode1.InstitutionID = Me.InstitutionID
        newNode1.InstitutionAbbrev = Me.InstitutionAbbrev
        newNode1.InstitutionName = Me.InstitutionName
        newNode1.UserCaseAccessPermission = Me.UserCaseAccessPermission
    End Sub
    ''' <summary>
    ''' Only an active study can be closed. BuiltIn and Admin users always may close it. Other users
    ''' need FullControl on the case plus either Global access, or Institution access with the case
    ''' at their home institution. Every other path leaves isOK at its default of False. For
    ''' example, an Institution-level user with FullControl whose home institution is 5 may close a
    ''' case at institution 5 but not one at institution 7.
    ''' </summary>
    Public Function CanCloseCase() As Boolean
        Dim isOK As Boolean

        If Me.ActiveStudy Then
            If g_UserInfo.UserType = UID.UserTypes.BuiltIn Then
                isOK = True
            ElseIf g_UserInfo.UserType = UID.UserTypes.Admin Then
                isOK = True
            ElseIf Me.UserCaseAccessPermission = PTFormAdaptor.CaseAccessPermissions.FullControl Then
                If g_UserInfo.AccessLevel = UID.AccessLevels.Global Then
                    isOK = True
                ElseIf g_UserInfo.AccessLevel = UID.AccessLevels.Institution AndAlso g_HomeInstitutionID = Me.InstitutionID Then
                    isOK = True
                End If
            End If
        End If
        Return isOK
    End Function
    ''' <summary>
    ''' Applies the same rules as CanCloseCase, but only to studies that are not active.
    ''' </summary>
    Public Function CanReopenCase() As Boolean
        Dim isOK As Boolean

        If Not Me.ActiveStudy Then
            If g_UserInfo.UserType = UID.UserTypes.BuiltIn Then
                isOK = True
            ElseIf g_UserInfo.UserType = UID.UserTypes.Admin Then
                isOK = True
            ElseIf Me.UserCaseAccessPermission = PTFormAdaptor.CaseAccessPermissions.FullControl Then
                If g_UserInfo.AccessLevel = UID.AccessLevels.Global Then
                    isOK = True
                ElseIf g_UserInfo.AccessLevel = UID.AccessLevels.Institution AndAlso g_HomeInstitutionID = Me.InstitutionID Then
                    isOK = True
                End If
            End If
        End If
        Return isOK
    End Function
    ''' <summary>
    ''' Only BuiltIn and Admin users may lock documents, and only on an active study. The case
    ''' permission is not consulted.
    ''' </summary>
    Public Function CanLockDocs() As Boolean
        Dim isOK As Boolean

        If Me.ActiveStudy Then
            If g_UserInfo.UserType = UID.UserTypes.BuiltIn Then
                isOK = True
            ElseIf g_UserInfo.UserType = UID.UserTypes.Admin Then
                isOK = True
            End If
        End If
        Return isOK
    End Function
    Public Sub DeleteStudy()
        ' The case is deleted only after the user answers Yes. This node stays in place;
        ' StudyTree.DeleteStudy rebuilds the tree afterwards.
        If MessageBox.Show(My.Resources.B037, "Delete Study", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim ptCase As New PTCase()
            ptCase.DeleteCase(Me.CaseID, g_ConnectionString)
        End If
    End Sub
    Public Function Transfer() As Boolean
        Dim isok As Boolean
        ' A transfer is allowed for BuiltIn users, or when the case belongs to the user's home
        ' institution. Otherwise an information message is shown and False is returned. A return
        ' of True means the dialog was shown, not that the case moved.
        If g_UserInfo.UserType = UID.UserTypes.BuiltIn Then
            isok = True

        ElseIf Me.InstitutionID = g_HomeInstitutionID Then
            isok = True

        End If

        If isok Then
            ' The current institution is captured before the dialog, which receives this node. The
            ' transfer runs only when the institution chosen in the dialog differs from the
            ' captured one.
            Dim currentInstitutionID As Integer = Me.InstitutionID
            Dim f As New TransferCaseDialog
            f.PatientInfo = g_PatientInfo.ToXML()
            f.CaseNode = Me
            If f.ShowDialog() = DialogResult.OK Then
                Dim newInstitutionID As Integer = f.TransferTo
                If currentInstitutionID <> newInstitutionID Then
                    PTCase.TransferACase(Me.CaseID, currentInstitutionID, newInstitutionID, g_ConnectionString)
                End If
            End If
            f.Dispose()
            Return True
        Else
            MsgBox(My.Resources.B038, MsgBoxStyle.Information)
            Return False
        End If
    End Function
    Public Sub ShowStudyProperties()
        ' Does nothing when CaseID is zero or less. On OK, the dialog's values replace this node's
        ' case type, status and descriptive fields, and Text is rebuilt through ToString so the
        ' caption shows them. A CurrentStatus of 9999 makes the study inactive. Errors are
        ' reported rather than thrown.
        If Me.CaseID > 0 Then
            Try
                Dim f As New PtCaseDialog()

                f.CaseID = Me.CaseID
                If f.ShowDialog() = DialogResult.OK Then
                    Me.CaseTypeID = f.CaseTypeID
                    Me.ActiveStudy = (f.CurrentStatus <> 9999)
                    Me.ProcedureType = f.ProcedureType
                    Me.VinV = f.VinV
                    Me.DiseaseType = f.DiseaseType
                    Me.DiseaseValve = f.DiseaseValveComboBox.Text
                    Me.DiseaseSeverity = f.DiseaseSeverityComboBox.Text
                    Me.VinVPosition = f.VinVPosition
                    Me.Text = Me.ToString()
                End If
                f.Dispose()
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            End Try
        End If

    End Sub
    Public Function CloseStudy() As Boolean
        ' Returns False without contacting the database when the case has no positive ID.
        ' Otherwise it returns the result of PTCase.CloseACase.
        If Me.CaseID > 0 Then
            Return PTCase.CloseACase(Me.CaseID, g_ConnectionString)
        Else
            Return False
        End If
    End Function
    Public Function ReopenStudy() As Boolean
        Dim isOK As Boolean
        ' Returns True only when the reopen dialog closes with OK. The dialog receives this case,
        ' its institution and the current user. This method does not change ActiveStudy.
        If Me.CaseID > 0 Then
            Dim f As New ReopenCaseDialog
            With f
                .InstitutionID = Me.InstitutionID
                .CaseID = Me.CaseID
                .UserID = g_UserID
                .UserName = g_UserInfo.UserName
            End With
            If f.ShowDialog = DialogResult.OK Then
                isOK = True
            End If
            f.Dispose()
        End If
        Return isOK
    End Function
    Public Overrides Function ToString() As String
        Dim s As String

        Dim cti As String = ""

        If Me.DiseaseType.Length > 0 Then
            cti = Me.DiseaseType
        End If
        If Me.ProcedureType.Length > 0 Then
            If cti.Length = 0 Then
                cti = Me.ProcedureType
            Else
                cti += String.Format(", {0}", Me.ProcedureType)
            End If
        End If
        ' The VinV entry needs both the flag and a non-empty position. Any "|" separators in the
        ' position are shown as "+".
        If Me.VinV And (Me.VinVPosition.Length > 0) Then
            If cti.Length = 0 Then
                cti = String.Format("{0} VinV", Me.VinVPosition.Replace("|", "+"))
            Else
                cti += String.Format(", {0} VinV", Me.VinVPosition.Replace("|", "+"))
            End If
        End If

        '--- add status only if it is closed ----
        If Not Me.ActiveStudy Then
            If cti.Length = 0 Then
                cti = My.Resources.B050
            Else
                cti += String.Format(", {0}", My.Resources.B050)
            End If
        End If

        If cti.Length > 0 Then
            s = String.Format("{0} @{1} ({2})", Me.StudyName, Me.InstitutionAbbrev, cti)
        Else
            s = String.Format("{0} @{1}", Me.StudyName, Me.InstitutionAbbrev)
        End If

        Return s
    End Function
End Class
