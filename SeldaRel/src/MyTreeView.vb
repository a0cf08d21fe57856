''' <summary>
''' The data dictionary category tree. Load puts one root category node (ID 0) in the tree; each
''' category node loads its subcategories and items when it is first expanded.
''' </summary>
Public Class MyTreeView
    Inherits TreeView

    ''' <summary>
    ''' Any mouse button selects the node under the cursor, as in CRFTree.
    ''' </summary>
    Private Sub MyTreeView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Dim node As TreeNode = GetNodeAt(e.X, e.Y)
        If node IsNot Nothing Then
            SelectedNode = node
        End If
    End Sub

    ''' <summary>
    ''' The placeholder is removed, then the categories and items under the node are added.
    ''' </summary>
    Private Sub MyTreeView_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles Me.BeforeExpand
        If TypeOf e.Node Is CategoryTreeNode Then
            Dim catNode As CategoryTreeNode = CType(e.Node, CategoryTreeNode)
            If Not catNode.Loaded Then
                catNode.Nodes.Clear()
                catNode.LoadCategory()
                catNode.LoadElements()
            End If
        End If
    End Sub

    Public Sub Load(rootName As String)
        Nodes.Clear()
        If g_connectionString.Length = 0 Then Return
        Dim root As New CategoryTreeNode(Me, 0, rootName)
        root.Expand()
    End Sub

End Class
