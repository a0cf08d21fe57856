' Tree node for a form type whose page children are fetched from the database on demand. The
' constructor adds the node under its parent and gives it a placeholder child, so the tree shows
' an expander. Loaded reports False until Load replaces that placeholder with one page node per
' returned row.
Imports System.Data.SqlClient
<Serializable()>
Public Class FormItemTreeNode
    Inherits TreeNode

    Private ReadOnly _parentNode As CRFItemTreeNode
    Public Property FormTypeID As Integer
    Public Property FormName As String

    Sub New(parentNode As CRFItemTreeNode, formTypeID As Integer, formName As String)
        MyBase.New(formName)
        Me.ImageIndex = 0
        Me.SelectedImageIndex = 1
        _parentNode = parentNode
        Me.FormTypeID = formTypeID
        Me.FormName = formName

        _parentNode.Nodes.Add(Me)
        Dim newDummyNode As New FakeChildNode(Me)
    End Sub


    Public ReadOnly Property Loaded As Boolean
        Get
            ' Only a placeholder in first position means unloaded, so a node with no children at
            ' all counts as loaded.
            If Me.Nodes.Count > 0 AndAlso TypeOf Me.Nodes(0) Is FakeChildNode Then Return False
            Return True
        End Get
    End Property
    Public Sub Load()

        ' Clearing first means Loaded reports True from here on, unless the query fails and the placeholder is restored.
        Me.Nodes.Clear() 'remove fake node

        Using cn As New SqlConnection(g_connectionString)
            Try
                Using cmd As SqlCommand = New SqlCommand("usp_GetCRFFormPages", cn) With {.CommandType = CommandType.StoredProcedure}

                    cmd.Parameters.Add(New SqlParameter("@FormTypeID", Me.FormTypeID))

                    cn.Open()

                    ' Each row becomes one page node, built from PageID and PageName in the order
                    ' the stored procedure returns them.
                    Dim reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read
                        Dim newElementNode As New PageItemTreeNode(Me, CInt(reader("PageID")), reader("PageName").ToString)

                    End While
                    reader.Close()

                    Me.Expand()
                End Using

            Catch sqex As SqlException
                ' Dropping any partial results and restoring the placeholder lets a later Load
                ' retry the query.
                Me.Nodes.Clear()
                Dim retryDummyNode As New FakeChildNode(Me)
                MessageBox.Show(sqex.Message, Me.FormName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Using

        Exit Sub
    End Sub

End Class
