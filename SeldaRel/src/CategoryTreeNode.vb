' Wraps one category as a tree node that adds itself to a parent node or a MyTreeView on
' construction and starts out unloaded. Each constructor calls Virtualize, so a fresh node holds a
' FakeChildNode until its children are fetched. LoadCategory and LoadElements read rows from
' stored procedures and turn each row into a child node, and Loaded reports whether the
' placeholder is still in first position.
Imports DalviZo
Imports SeldaRel.MyTreeView
Imports System.Data.SqlClient

Public Class CategoryTreeNode
  Inherits TreeNode

  Private _categoryID As Integer
  Public Property CategoryID() As Integer
    Get
      Return _categoryID
    End Get
    Set(value As Integer)
      _categoryID = value
    End Set
  End Property

  ''' <summary>
  ''' Child constructor: joins the parent's Nodes before Virtualize, so the new node is already in
  ''' the tree when its placeholder is made; no image indexes are set here.
  ''' </summary>
  Public Sub New(ByVal parent As CategoryTreeNode, ByVal categoryID As Integer, ByVal categoryName As String)
    MyBase.New(categoryName)
    _categoryID = categoryID
    parent.Nodes.Add(Me) 'Append category node.
    Virtualize()
  End Sub


  ''' <summary>
  ''' Root constructor: the same steps as the child form, but the node goes into the control's
  ''' top-level Nodes and gets its own image indexes.
  ''' </summary>
  Public Sub New(ByVal treeView As MyTreeView, ByVal categoryID As Integer, ByVal categoryName As String)
    MyBase.New(categoryName)
    ImageIndex = 1
    SelectedImageIndex = 2
    _categoryID = categoryID
    treeView.Nodes.Add(Me)
    Virtualize()
  End Sub


  ''' <summary>
  ''' Any exception from creating the placeholder is swallowed, so a failure here leaves the node
  ''' without one.
  ''' </summary>
  Private Sub Virtualize()
    'Make this node virtual, if not loaded already
    'this will store a dummy child node.
    Try
      Dim retNode As New FakeChildNode(Me)
    Catch
      'Already loaded.  No problem.
    End Try
  End Sub


  ''' <summary>
  ''' Does nothing when the global connection string is empty; errors go to a message box instead of
  ''' the caller.
  ''' </summary>
  Public Sub LoadCategory()
    ' Load the categories under this category.  
    If g_connectionString.Length > 0 Then
      Dim conn As New SqlConnection(g_connectionString)
      Try
        Dim cmd As New SqlCommand("usp_GetDDCategories", conn)
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.Add(New SqlParameter("@ParentCatID", _categoryID))
        conn.Open()
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim categoryNode As CategoryTreeNode
        While reader.Read()
          Dim catID As Integer = CType(reader("CategoryID"), Integer)
          ' The constructor adds the new node to Me.Nodes itself, so the local is never read.
          categoryNode = New CategoryTreeNode(Me, catID, reader("Desc").ToString)
        End While
        reader.Close()
      Catch exp As Exception
        MsgBox(exp.Message, MsgBoxStyle.Critical)
      Finally
        If Not conn Is Nothing Then
          If conn.State = ConnectionState.Open Then
            conn.Close()
          End If
        End If
      End Try
    End If
  End Sub

  Public Sub LoadElements()
    ' Load the elements under this category.  
    If g_connectionString.Length > 0 Then
      Dim conn As New SqlConnection(g_connectionString)
      Try
        Dim cmd As New SqlCommand("usp_GetCategoryItems", conn)
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.Add(New SqlParameter("@CategoryID", _categoryID))
        conn.Open()
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim elementNode As ElementTreeNode
        While reader.Read()
          ' Falls back to DataField when Name is blank, so an unnamed row still gets a label.
          Dim name = reader("Name").ToString
          If name.Length = 0 Then
            name = reader("DataField").ToString
          End If
          elementNode = New ElementTreeNode(Me, CType(reader("ID"), Integer), name, reader("CatAbbrev").ToString)
        End While
        reader.Close()
      Catch exp As Exception
        MsgBox(exp.Message, MsgBoxStyle.Critical)
      Finally
        If Not conn Is Nothing Then
          If conn.State = ConnectionState.Open Then
            conn.Close()
          End If
        End If
      End Try
    End If
  End Sub

  ''' <summary>
  ''' A node with no children counts as loaded; only a FakeChildNode at index 0 makes it unloaded.
  ''' </summary>
  Public ReadOnly Property Loaded As Boolean
    Get
      If (Me.Nodes.Count <> 0) AndAlso (TypeOf (Me.Nodes(0)) Is FakeChildNode) Then
        Return False
      Else
        Return True
      End If
    End Get
  End Property

  ''' <summary>
  ''' Shadows the base property so callers get a MyTreeView without casting.
  ''' </summary>
  Public Shadows ReadOnly Property TreeView As MyTreeView
    Get
      Return CType(MyBase.TreeView, MyTreeView)
    End Get
  End Property

End Class
