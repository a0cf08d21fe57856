' Shows one patient's studies as a tree under a single PatientNode root and routes study commands
' to the selected StudyNode. LoadPatient records the patient, clears the tree, adds a new root and
' has that root load its studies. RefreshTree repeats this for the stored patient. The close,
' reopen, transfer and delete commands call RefreshTree afterwards and then reselect the root, so
' the study nodes are rebuilt after each of those commands.
Imports System.Windows.Forms

Public Class StudyTree
    Inherits System.Windows.Forms.TreeView
    Private _root As PatientNode
    Private _PatientID As Integer
    Private _PatientName As String
    Public Property PatientID As Integer
        Get
            Return _PatientID
        End Get
        Set(ByVal value As Integer)
            _PatientID = value
        End Set
    End Property
    Public Property PatientName As String
        Get
            Return _PatientName
        End Get
        Set(ByVal value As String)
            _PatientName = value
        End Set
    End Property
    ''' <summary>
    ''' Selects the node under the pointer on any mouse button, so a right-click command acts on the
    ''' clicked node rather than on the previous selection.
    ''' </summary>
    Private Sub MyTreeView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Dim clickedNode As System.Windows.Forms.TreeNode
        clickedNode = Me.GetNodeAt(e.X, e.Y)
        If Not clickedNode Is Nothing Then
            Me.SelectedNode = clickedNode
        End If
    End Sub
    Public Sub LoadPatient(ByVal patientID As Integer, ByVal patientName As String)
        Me.PatientID = patientID
        Me.PatientName = patientName
        Me.Nodes.Clear()
        _root = New PatientNode(patientID, patientName)
        Me.Nodes.Add(_root)
        _root.LoadStudies()
        _root.Expand()
    End Sub
    Public Function AddStudy() As StudyNode
        ' Needs a loaded patient. The new case comes from the root and is selected so that
        ' ShowStudyProperties opens its dialog at once; the method returns the new node, or
        ' Nothing when no case was added.
        If Me.PatientID > 0 AndAlso Not _root Is Nothing Then
            Dim newCase As StudyNode = _root.AddNewCase()
            If Not newCase Is Nothing Then
                Me.SelectedNode = newCase
                Me.ShowStudyProperties()
                Return newCase
            End If
        End If
        Return Nothing
    End Function
    Public Sub ReopenStudy()
        If Not Me.SelectedNode Is Nothing Then
            If TypeOf Me.SelectedNode Is StudyNode Then
                ' The Boolean result of the node's ReopenStudy is ignored, and the tree is rebuilt
                ' either way. CloseStudy below does the same.
                CType(Me.SelectedNode, StudyNode).ReopenStudy()
                Me.RefreshTree()
                Me.SelectedNode = _root
            End If
        End If
    End Sub
    Public Sub CloseStudy()
        If Not Me.SelectedNode Is Nothing Then
            If TypeOf Me.SelectedNode Is StudyNode Then
                CType(Me.SelectedNode, StudyNode).CloseStudy()
                Me.RefreshTree()
                Me.SelectedNode = _root
            End If
        End If
    End Sub
    Public Sub ShowStudyProperties()
        If Not Me.SelectedNode Is Nothing Then
            If TypeOf Me.SelectedNode Is StudyNode Then
                CType(Me.SelectedNode, StudyNode).ShowStudyProperties()
            End If
        End If
    End Sub
    Public Sub TransferStudy()
        If Not Me.SelectedNode Is Nothing Then
            If TypeOf Me.SelectedNode Is StudyNode Then
                CType(Me.SelectedNode, StudyNode).Transfer()
                Me.RefreshTree()
                Me.SelectedNode = _root
            End If
        End If
    End Sub
    Public Sub LockAllDocuments()
    End Sub
    Public Sub UnLockAllDocuments()
    End Sub
    Public Sub DeleteStudy()
        If Not Me.SelectedNode Is Nothing Then
            If TypeOf Me.SelectedNode Is StudyNode Then
                CType(Me.SelectedNode, StudyNode).DeleteStudy()
                Me.RefreshTree()
                Me.SelectedNode = _root
            End If
        End If
    End Sub
    Public Sub Clear()
        ' Removes the nodes but keeps PatientID and the root reference, so a later RefreshTree
        ' reloads the same patient.
        Me.Nodes.Clear()
    End Sub
    Public Sub RefreshTree()
        ' Without a patient ID above zero there is nothing to reload, so the tree only beeps.
        If Me.PatientID > 0 Then
            Me.LoadPatient(Me.PatientID, Me.PatientName)
        Else
            Beep()
        End If
    End Sub
End Class
