' Tree node for one data-dictionary element under a category node; the constructor attaches it to
' that parent and fixes its icon, keeping the item ID for opening.
Imports System.Data.SqlClient
<System.Serializable()> _
Public Class ElementTreeNode
    Inherits TreeNode

    Private ReadOnly _parentNode As CategoryTreeNode
    Public Property CatAbbrev As String
    Public Property ItemID As Integer


    Sub New(parentNode As CategoryTreeNode, itemID As Integer, itemName As String, catAbbrev As String)
        MyBase.New(itemName)
        Me.ImageIndex = 2
        Me.SelectedImageIndex = 2
        _parentNode = parentNode
        Me.ItemID = itemID
        Me.CatAbbrev = catAbbrev
        _parentNode.Nodes.Add(Me)
    End Sub

End Class
