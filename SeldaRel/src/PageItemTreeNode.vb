Imports System.Data.SqlClient
''' <summary>
''' A page of a CRF form in the page layout tree. Its data items (usp_GetElementsInAPage: ID, Name)
''' are loaded when it is first expanded.
''' </summary>
<Serializable()>
Public Class PageItemTreeNode
    Inherits TreeNode

    ''' <summary>
    ''' The constructor adds this node to the parent's Nodes collection, so it exists only inside a
    ''' form node.
    ''' </summary>
    Private ReadOnly _parentNode As FormItemTreeNode
    Public Property PageID As Integer
    Public Property PageName As String

    Sub New(parentNode As FormItemTreeNode, pageID As Integer, pageName As String)
        MyBase.New(pageName)
        Me.ImageIndex = 0
        Me.SelectedImageIndex = 1
        _parentNode = parentNode
        Me.PageID = pageID
        Me.PageName = pageName

        _parentNode.Nodes.Add(Me)
        ' A FakeChildNode is built for this page. Loaded reports False while the first child is
        ' such a node.
        Dim newDummyNode As New FakeChildNode(Me)
    End Sub

    Public ReadOnly Property Loaded As Boolean
        Get
            ' A page with no children at all counts as loaded, so it is never queried.
            If Me.Nodes.Count > 0 AndAlso TypeOf Me.Nodes(0) Is FakeChildNode Then Return False
            Return True
        End Get
    End Property

    Public Sub Load()
        ' Clearing first also drops items from any earlier load, so nothing is listed twice.
        Me.Nodes.Clear() 'remove fake node

        Using cn As New SqlConnection(g_connectionString)
            Try
                Using cmd As SqlCommand = New SqlCommand("usp_GetElementsInAPage", cn) With {.CommandType = CommandType.StoredProcedure}
                    cmd.Parameters.Add(New SqlParameter("@PageID", Me.PageID))
                    cn.Open()
                    Dim reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read
                        ' Each DataItemTreeNode adds itself under this page, in the order the rows
                        ' come back.
                        Dim newElementNode As New DataItemTreeNode(Me, CInt(reader("ID")), reader("Name").ToString)
                    End While
                    reader.Close()
                End Using
            Catch sqex As SqlException
                ' On a SQL error the items read so far are removed and a placeholder is put back,
                ' so Loaded is False again and the next expand retries.
                Me.Nodes.Clear()
                Dim retryDummyNode As New FakeChildNode(Me)
                MessageBox.Show(sqex.Message, Me.PageName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Using
    End Sub

End Class

''' <summary>
''' A data dictionary item on a page; image 2 is the item icon.
''' </summary>
<Serializable()>
Public Class DataItemTreeNode
    Inherits TreeNode

    Public Property ID As Integer

    Sub New(parentNode As PageItemTreeNode, id As Integer, itemName As String)
        MyBase.New(itemName)
        Me.ImageIndex = 2
        Me.SelectedImageIndex = 2
        Me.ID = id
        ' The item adds itself to the page, so the caller does not need to keep the new node.
        parentNode.Nodes.Add(Me)
    End Sub

End Class
