''' <summary>
''' Placeholder child that marks a node's children as not yet loaded.
''' </summary>
<Serializable()>
Public Class FakeChildNode
    Inherits TreeNode

    Sub New(parent As TreeNode)
        parent.Nodes.Add(Me)
    End Sub

End Class
