' A tree node that groups the forms of one form type under a study node. It carries the patient,
' case, case type, study name, institution, active-study flag and the user's case permission.
' Apart from the form type, the caller fills in all of these after construction. The constructor
' attaches the node to its parent's children, so creating one already places it in the tree and
' the caller must not add it again. The node shows image 0 normally and image 1 when selected.
Imports Microsoft.VisualBasic

Public Class MultiformNode
    Inherits TreeNode

    ''' <summary>
    ''' Only the constructor uses this, to attach the node.
    ''' </summary>
    Private _parentNode As StudyNode
    Private _FormTypeID As Integer
    Private _PatientID As Integer
    Private _CaseTypeID As Integer
    Private _StudyName As String
    Private _CaseID As Integer
    Private _InstitutionID As Integer
    Private _InstitutionAbbrev As String
    Private _InstitutionName As String
    Private _ActiveStudy As Boolean
    ''' <summary>
    ''' Stored for callers only. No code here checks it before any action.
    ''' </summary>
    Private _UserCaseAccessPermission As PTFormAdaptor.CaseAccessPermissions

    Public Property FormTypeID() As Integer
        Get
            Return _FormTypeID
        End Get
        Set(value As Integer)
            _FormTypeID = value
        End Set
    End Property

    Public Property PatientID() As Integer
        Get
            Return _PatientID
        End Get
        Set(value As Integer)
            _PatientID = value
        End Set
    End Property

    Public Property CaseTypeID() As Integer
        Get
            Return _CaseTypeID
        End Get
        Set(value As Integer)
            _CaseTypeID = value
        End Set
    End Property

    Public Property StudyName() As String
        Get
            Return _StudyName
        End Get
        Set(value As String)
            _StudyName = value
        End Set
    End Property

    Public Property CaseID() As Integer
        Get
            Return _CaseID
        End Get
        Set(value As Integer)
            _CaseID = value
        End Set
    End Property

    Public Property InstitutionID() As Integer
        Get
            Return _InstitutionID
        End Get
        Set(value As Integer)
            _InstitutionID = value
        End Set
    End Property

    Public Property InstitutionAbbrev() As String
        Get
            Return _InstitutionAbbrev
        End Get
        Set(value As String)
            _InstitutionAbbrev = value
        End Set
    End Property

    Public Property InstitutionName() As String
        Get
            Return _InstitutionName
        End Get
        Set(value As String)
            _InstitutionName = value
        End Set
    End Property

    Public Property ActiveStudy() As Boolean
        Get
            Return _ActiveStudy
        End Get
        Set(value As Boolean)
            _ActiveStudy = value
        End Set
    End Property

    Public Property UserCaseAccessPermission() As PTFormAdaptor.CaseAccessPermissions
        Get
            Return _UserCaseAccessPermission
        End Get
        Set(ByVal value As PTFormAdaptor.CaseAccessPermissions)
            _UserCaseAccessPermission = value
        End Set
    End Property

    ''' <summary>
    ''' parentNode must not be Nothing, because the constructor adds the node to its Nodes
    ''' collection.
    ''' </summary>
    Public Sub New(parentNode As StudyNode, formTypeID As Integer, itemName As String)
        MyBase.New(itemName)
        Me.ImageIndex = 0
        Me.SelectedImageIndex = 1
        _parentNode = parentNode
        Me.FormTypeID = formTypeID
        ' The node joins the tree before the caller has set the patient, case and institution
        ' values, so handlers that fire when the node is added see those values still unset.
        _parentNode.Nodes.Add(Me)
    End Sub
End Class
