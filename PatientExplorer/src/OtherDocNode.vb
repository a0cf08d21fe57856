''' <summary>
''' A tree node labelled "Other Documents" that carries patient, case and institution data for one
''' case. The constructor sets its closed and open image indexes and adds the node to the parent
''' StudyNode's Nodes collection, so constructing one also places it in the tree.
''' </summary>
Public Class OtherDocNode
    Inherits TreeNode

    Private _parentNode As StudyNode
    Public Property PatientID As Integer
    Public Property CaseID As Integer
    Public Property ActiveStudy As Boolean
    Public Property UserCaseAccessPermission As PTFormAdaptor.CaseAccessPermissions
    Public Property InstitutionID As Integer
    Public Property InstitutionAbbrev As String
    Public Property InstitutionName As String
    '----------------------------------------------------------------------------------------------------------------------------
    Public Sub New(parentNode As StudyNode, caseID As Integer)
        MyBase.New("Other Documents")

        ImageIndex = 0
        SelectedImageIndex = 1

        _parentNode = parentNode
        Me.CaseID = caseID

        _parentNode.Nodes.Add(Me)

    End Sub

End Class
