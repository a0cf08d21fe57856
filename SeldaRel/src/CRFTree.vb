' Builds a tree of CRFs and their forms from SQL Server stored procedures, and fills each node's
' children only when the node is first expanded. CRFTree.Load puts one CRFItemTreeNode at the root
' for each row of usp_GetCRFs. Each of those nodes starts with a FakeChildNode placeholder, and
' its Loaded property stays False while that placeholder is the first child. Before a node
' expands, the tree's BeforeExpand handler calls Load on CRF, page or form nodes that are not yet
' loaded. All queries use the shared g_connectionString.
Imports System.Data.SqlClient
''' <summary>
''' Node for one CRF. CRFID is the parameter for usp_GetCRFForms when its children load, and CRFName
''' is the title of any error box.
''' </summary>
<Serializable> Public Class CRFItemTreeNode
    Inherits TreeNode
    Private ReadOnly _treeView As TreeView
    Public Property CRFID As Integer
    Public Property CRFName As String
    Public Property Version As String
    Public Sub New(ByVal treeView As TreeView, crfID As Integer, itemName As String,
                   name As String, version As String)
        MyBase.New(itemName)
        Me.ImageIndex = 0
        Me.SelectedImageIndex = 1

        _treeView = treeView
        Me.CRFID = crfID
        Me.CRFName = name
        Me.Version = version
        ' The node adds itself to the root of the given tree, so callers only construct it.
        _treeView.Nodes.Add(Me)
        ' The placeholder keeps Loaded False until the first expansion calls Load.
        Dim childNode As New FakeChildNode(Me)

    End Sub

    Public ReadOnly Property Loaded() As Boolean
        Get
            ' Loaded is false if the first node is a dummy
            If (Me.Nodes.Count <> 0 AndAlso TypeOf (Me.Nodes(0)) Is FakeChildNode) Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property

        ''' <summary>
        ''' The children are cleared first, placeholder included. A SqlException restores the
        ''' placeholder and is shown, so expanding the node again retries the load.
        ''' </summary>
        Public Sub Load()
            ' Clearing first drops the placeholder, so the rows read below become the only
            ' children.
            Me.Nodes.Clear()

            Using cn As New SqlConnection(g_connectionString)
                Try
                    Dim cmd As New SqlCommand("usp_GetCRFForms", cn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Using command As SqlCommand = cmd
                        command.Parameters.Add(New SqlParameter("@CRFID", Me.CRFID))

                        cn.Open()
                        Dim reader As SqlDataReader = command.ExecuteReader()
                        While reader.Read()
                            ' Each row becomes a FormItemTreeNode built with this node, the row's
                            ' FormTypeID and its FormName. If CInt fails on FormTypeID, the
                            ' exception is not a SqlException, so the Catch below does not handle
                            ' it.
                            Dim formItem As New FormItemTreeNode(Me,
                                                                  CInt(reader("FormTypeID")),
                                                                  reader("FormName").ToString())
                        End While
                        reader.Close()
                    End Using
                Catch ex As SqlException
                    Me.Nodes.Clear()
                    Dim childNode As New FakeChildNode(Me)
                    MessageBox.Show(ex.Message, Me.CRFName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    If cn.State = ConnectionState.Open Then
                        cn.Close()

                    End If


                End Try
            End Using
        End Sub
End Class ' CRFTreeNode class

Public Class CRFTree
    Inherits TreeView

    ''' <summary>
    ''' The node under the pointer becomes selected on any mouse button, so a right-click selects it
    ''' too. A click on empty space keeps the current selection.
    ''' </summary>
    Private Sub MyTreeView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Dim node As TreeNode = GetNodeAt(e.X, e.Y)
        If node IsNot Nothing Then
            SelectedNode = node
        End If
    End Sub


    Private Sub MyTreeView_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles Me.BeforeExpand
        ' Element nodes need no loading and skip the type checks below.
        If TypeOf (e.Node) Is ElementTreeNode Then
            Return
        End If
        If TypeOf (e.Node) Is CRFItemTreeNode Then
            Dim crfNode As CRFItemTreeNode = CType(e.Node, CRFItemTreeNode)
            ' Load runs only on the first expansion. Later expansions find Loaded True and keep
            ' the existing children.
            If Not crfNode.Loaded Then
                crfNode.Load()
            End If
        ElseIf TypeOf (e.Node) Is PageItemTreeNode Then
            Dim pageNode As PageItemTreeNode = CType(e.Node, PageItemTreeNode)
            If Not pageNode.Loaded Then
                pageNode.Load()
            End If
        ElseIf TypeOf (e.Node) Is FormItemTreeNode Then
            Dim formNode As FormItemTreeNode = CType(e.Node, FormItemTreeNode)
            If Not formNode.Loaded Then
                formNode.Load()
            End If
        End If



    End Sub


    ''' <summary>
    ''' Without a connection string the tree is left empty. A SqlException is shown, and the
    ''' nodes read so far stay.
    ''' </summary>
    Public Sub Load()
        Me.Nodes.Clear()

        If g_connectionString.Length = 0 Then
            Return
        End If

        Using cn As New SqlConnection(g_connectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetCRFs", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Using command As SqlCommand = cmd

                    cn.Open()
                    Dim reader As SqlDataReader = command.ExecuteReader()
                    While reader.Read()
                        ' The display text joins name and version with a space, so Name "Protocol"
                        ' and Version "2" give "Protocol 2". The two raw values are also stored on
                        ' the node.
                        Dim itemName As String = $"{reader("Name")} {reader("Version")}"
                        ' Constructing the node is enough, because it adds itself to this tree's
                        ' root and gets its placeholder.
                        Dim crfItem As New CRFItemTreeNode(Me,
                                                              CInt(reader("ID")),
                                                              itemName,
                                                              reader("Name"),
                                                              reader("Version"))
                    End While
                    reader.Close()
                End Using
            Catch ex As SqlException
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If


            End Try
        End Using

    End Sub
End Class
