' Shows a data source as a tree of group and element nodes under one root. A debounced text search
' highlights matching elements, and an inspection pass flags elements whose values are empty. An
' optional review mode is backed by stored procedures. Setting DataSource rebuilds the tree at
' once, so FormName must already be set for it to name the root. In review mode, OpenFormReview
' loads each group's check state, ctlDocTree_AfterCheck keeps root, group and element checks
' consistent, and SaveFormReviewData writes them back.
Imports System.Data.SqlClient


Public Class FormMapView
    ''' <summary>
    ''' AfterSelect is raised only when an element node with a positive page is selected;
    ''' BeforeInspect is raised before the empty-value walk begins.
    ''' </summary>
    Public Event AfterSelect As EventHandler
    Public Event BeforeInspect As EventHandler

    Public Enum ColorThemes
        Light
        Dark
    End Enum
    Private _dataSource As DalviZo.DalviZo
    Private _root As TreeNode
    ''' <summary>
    ''' First node matched by the current search in depth-first order; each search resets it, and it
    ''' decides which node gets selected.
    ''' </summary>
    Private _selected As TreeNode
    ''' <summary>
    ''' Shared by search and inspection: each one zeroes it and then counts the nodes it highlights.
    ''' </summary>
    Private _numMatches As Integer
    Private _selectedPage As Integer
    Private _selectedElement As String
    Private _selectedTable As String
    Private _colorTheme As ColorThemes
    Private _FormName As String = "My Page"

    ''' <summary>
    ''' The colors go to the tree, Panel1 and Panel1's direct child controls only, so controls
    ''' nested deeper keep their own colors.
    ''' </summary>
    Public Property ColorTheme As ColorThemes
        Get
            Return _colorTheme
        End Get
        Set(value As ColorThemes)
            _colorTheme = value
            Dim backColor As Color
            Dim foreColor As Color
            If value = ColorThemes.Dark Then
                backColor = Color.FromArgb(&H1E, &H1E, &H1E)
                foreColor = Color.White
            Else
                backColor = Color.White
                foreColor = Color.Black
            End If
            ctlDocTree.BackColor = backColor
            ctlDocTree.ForeColor = foreColor
            Panel1.BackColor = backColor
            Panel1.ForeColor = foreColor
            For Each item As Control In Panel1.Controls
                item.BackColor = backColor
                item.ForeColor = foreColor
            Next
        End Set
    End Property

    ''' <summary>
    ''' Only Populate reads this, for the root text, so a change shows up only after the next
    ''' DataSource assignment.
    ''' </summary>
    Public Property FormName As String
        Get
            Return _FormName
        End Get
        Set(value As String)
            _FormName = value
        End Set
    End Property
    Public ReadOnly Property SelectedPageID As Integer
        Get
            Return _selectedPage
        End Get
    End Property
    Public ReadOnly Property SelectedTable As String
        Get
            Return _selectedTable
        End Get
    End Property
    Public ReadOnly Property SelectedElement As String
        Get
            Return _selectedElement
        End Get
    End Property

    ''' <summary>
    ''' Assigning rebuilds the whole tree at once, which drops any search highlights and review
    ''' checks already on it.
    ''' </summary>
    Public WriteOnly Property DataSource As DalviZo.DalviZo
        Set(value As DalviZo.DalviZo)
            _dataSource = value
            Populate()
        End Set
    End Property
    ''' <summary>
    ''' Builds the root first and then group nodes, so GetNodeByName can look groups up among the
    ''' root's children while tables are added.
    ''' </summary>
    Private Sub Populate()
        ctlDocTree.Nodes.Clear()
        _root = ctlDocTree.Nodes.Add(FormName)
        If Not _dataSource Is Nothing Then
            ' Only groups flagged Embed get a node; each element shows its Caption, or its Name
            ' when the Caption is empty.
            For i As Integer = 0 To _dataSource.DataGroups.Count - 1
                If _dataSource.DataGroups(i).Embed Then
                    Dim datGroupNode = New DataGroupTreeNode(_dataSource.DataGroups(i).GroupDesc, _dataSource.DataGroups(i).GroupName)
                    _root.Nodes.Add(datGroupNode)
                    For Each elem As DalviZo.SDataElement In _dataSource.DataGroups(i).Elements
                        Dim displayText As String = elem.Caption
                        If displayText.Length = 0 Then displayText = elem.Name
                        datGroupNode.Nodes.Add(New ElementTreeNode(displayText, elem.Category, elem.Name, elem.ElementName, elem.CCode, elem.Caption, elem.Answers, elem.PageID))
                    Next
                End If
            Next

            ' A table without a category becomes its own group, and only columns with a CCode are
            ' added to it. Each column's control name is its CCode prefixed with an asterisk.
            ' CShort throws an OverflowException for a PageID outside the Short range.
            For Each table In _dataSource.Tables
                If table.CatName.Length = 0 Then
                    Dim datGroupNode = New DataGroupTreeNode(table.TableDesc, table.TableName)
                    _root.Nodes.Add(datGroupNode)
                    For Each col In table.Columns
                        If col.CCode.Length > 0 Then
                            datGroupNode.Nodes.Add(New ElementTreeNode(col.Caption, table.TableName, col.ColumnName, "*" + col.CCode, col.CCode, col.Caption, String.Empty, CShort(table.PageID)))
                        End If
                    Next
                Else
                    ' A table with a category becomes a single element under the group whose text
                    ' equals CatDesc, and that group is created on first use. Its Contents is
                    ' empty.
                    GetNodeByName(table.CatDesc).Nodes.Add(New ElementTreeNode(table.Caption, table.CatName, table.ElementName, table.ElementName, table.CCode, table.Caption, "", CShort(table.PageID)))
                End If
            Next
        End If
        _root.ExpandAll()
        ctlDocTree.SelectedNode = _root
        txtSearch.Focus()
    End Sub

    ''' <summary>
    ''' Matches on the displayed Text, not on DataGroupName. A group created here gets nodeName for
    ''' both, so a review row with that category finds it only if the category equals CatDesc.
    ''' </summary>
    Private Function GetNodeByName(nodeName As String) As DataGroupTreeNode
        For Each item As DataGroupTreeNode In _root.Nodes
            If item.Text = nodeName Then Return item
        Next
        Dim newNode As New DataGroupTreeNode(nodeName, nodeName)
        _root.Nodes.Add(newNode)
        Return newNode
    End Function


    ''' <summary>
    ''' Each text change restarts Timer1, so the search runs only once typing pauses for the timer's
    ''' interval.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        Timer1.Stop()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Stopping the timer first makes each pause trigger one search rather than a repeating one.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        DoSearch()
    End Sub

    ''' <summary>
    ''' A trimmed text of exactly one character does nothing and leaves the previous highlights and
    ''' count in place. Empty text clears the highlights and the label, and two or more characters
    ''' run a search. For example, typing "a" leaves the tree untouched, while "ab" highlights the
    ''' matches.
    ''' </summary>
    Private Sub DoSearch()
        _selected = Nothing
        Dim strSearch As String = txtSearch.Text.Trim()
        If strSearch.Length <> 1 Then
            _numMatches = 0
            SearchNode(_root, strSearch)
            If _numMatches = 0 Then
                If strSearch.Length = 0 Then
                    lblResult.Text = String.Empty
                Else
                    lblResult.Text = "No matches found"
                End If
            Else
                lblResult.Text = String.Format("Found: {0}", _numMatches)
            End If
            ' The selection moves only when something matched; otherwise the current selection
            ' stays.
            If _selected IsNot Nothing Then
                ctlDocTree.SelectedNode = _selected
            End If
        End If

        txtSearch.Select()
    End Sub
    ''' <summary>
    ''' Walks depth-first from the node given. With empty text it only restores element backgrounds.
    ''' Otherwise it tests each element node, paints matches LawnGreen, counts them and remembers
    ''' the first one. Group and root nodes are never highlighted, but their children are always
    ''' visited.
    ''' </summary>
    Private Sub SearchNode(xNode As Object, strSearch As String)
        If strSearch.Length = 0 Then
            If TypeOf xNode Is ElementTreeNode Then
                xNode.BackColor = ctlDocTree.BackColor
            End If

            For Each subNode In DirectCast(xNode, TreeNode).Nodes
                SearchNode(subNode, strSearch)
            Next
        Else
            If TypeOf xNode Is ElementTreeNode Then
                If DirectCast(xNode, ElementTreeNode).Match(strSearch) Then
                    xNode.BackColor = Color.LawnGreen
                    _numMatches += 1
                    If _selected Is Nothing Then _selected = xNode
                Else
                    xNode.BackColor = ctlDocTree.BackColor
                End If
            End If

            For Each subNode In DirectCast(xNode, TreeNode).Nodes
                SearchNode(subNode, strSearch)
            Next
        End If
    End Sub
    Private Sub FormMapView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblResult.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Skipped while the form is under 100 pixels wide. Otherwise the search box stretches to the
    ''' panel, and the buttons are placed right to left starting from btnMissing, each 3 pixels left
    ''' of the one before.
    ''' </summary>
    Private Sub Panel1_Resize(sender As Object, e As EventArgs) Handles Panel1.Resize
        If Me.Width < 100 Then Return

        txtSearch.Width = Panel1.Width - 12
        btnClear.Left = Panel1.Width - btnClear.Width - 9
        btnMissing.Left = Panel1.Width - btnNext.Width - 9
        btnNext.Left = btnMissing.Left - btnNext.Width - 3
        btnLast.Left = btnNext.Left - btnLast.Width - 3

    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtSearch.Text = String.Empty
        DoSearch()
    End Sub

    ''' <summary>
    ''' Any key stops a pending timed search and sets the delay to 500 ms for the restart that the
    ''' next TextChanged triggers. Enter searches at once, and Escape empties the text, which clears
    ''' all highlights.
    ''' </summary>
    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        Timer1.Stop()
        Timer1.Interval = 500
        If e.KeyCode = Keys.Enter Then
            DoSearch()
        ElseIf e.KeyCode = Keys.Escape Then
            txtSearch.Text = String.Empty
            DoSearch()
        End If
    End Sub

    ''' <summary>
    ''' The selection fields are cleared first. Selecting the root, a group or an element without a
    ''' page therefore leaves SelectedPageID at 0 and the names empty, and raises no event.
    ''' </summary>
    Private Sub ctlDocTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ctlDocTree.AfterSelect
        _selectedPage = 0
        _selectedElement = String.Empty
        _selectedTable = String.Empty
        If ctlDocTree.SelectedNode Is Nothing Then Return
        If TypeOf ctlDocTree.SelectedNode Is ElementTreeNode Then
            With DirectCast(ctlDocTree.SelectedNode, ElementTreeNode)
                If .PageID > 0 Then
                    _selectedElement = .ControlName
                    _selectedPage = .PageID
                    _selectedTable = .Category
                    RaiseEvent AfterSelect(Me, New EventArgs())
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The count of flagged elements is kept in _numMatches, but this handler does not write it to
    ''' lblResult.
    ''' </summary>
    Private Sub btnMissing_Click(sender As Object, e As EventArgs) Handles btnMissing.Click
        RaiseEvent BeforeInspect(Me, e)
        _numMatches = 0
        InspectANode(_root)
    End Sub
    ''' <summary>
    ''' Each element node's background is reset first, so earlier highlights go away. The element is
    ''' looked up by Category, Caption and CCode, and nodes with no match stay plain. Only enabled
    ''' elements with an empty value are flagged: OrangeRed when mandatory, Pink otherwise. Element
    ''' nodes are treated as leaves, and their children are not visited.
    ''' </summary>
    Private Sub InspectANode(xNode As Object)
        If TypeOf xNode Is ElementTreeNode Then
            With DirectCast(xNode, ElementTreeNode)
                xNode.BackColor = ctlDocTree.BackColor
                Dim elm As DalviZo.SDataElement = _dataSource.GetElementByCode(.Category, .Caption, .CCode)
                If Not elm Is Nothing Then
                    If (elm.Value.Length = 0) And elm.Enabled Then
                        If elm.Mandatory Then xNode.BackColor = Color.OrangeRed Else xNode.BackColor = Color.Pink
                        _numMatches += 1
                    End If
                End If
            End With
        Else
            For Each subNode In DirectCast(xNode, TreeNode).Nodes
                InspectANode(subNode)
            Next
        End If

    End Sub

    ''' <summary>
    ''' These keep the open review so that Save and Cancel can reuse it. _comments holds the
    ''' form-level review comments that GetComments loads and the comments dialog edits.
    ''' </summary>
    Dim _formID As Integer
    Dim _userID As Integer
    Dim _comments As String = ""

    Public Property ReviewChanged As Boolean

    ''' <summary>
    ''' Does nothing unless both IDs are positive. It switches the tree into checkbox mode, resets
    ''' every group, applies the stored rows, then derives the root check and loads the comments.
    ''' </summary>
    Public Sub OpenFormReview(formID As Integer, userID As Integer)
        If formID > 0 And userID > 0 Then
            ctlDocTree.CheckBoxes = True
            DataReviewPanel.Visible = True
            _formID = formID
            _userID = userID
            ' Clearing every group first means a group with no stored row loads as unchecked.
            For Each item As DataGroupTreeNode In _root.Nodes
                item.UnselectAll()
            Next

            Using conn As New SqlConnection(g_connectionString)
                Using cmd As New SqlCommand("usp_GetFormDataReview", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                    conn.Open()
                    Dim reader As SqlDataReader = cmd.ExecuteReader()
                    Do While reader.Read()
                        ' Each row goes to the group whose DataGroupName equals its Category; rows
                        ' with no matching group are ignored.
                        PopulateDataReviewByGroup(reader("Category").ToString(), CBool(reader("Completed")), reader("IncompleteItems").ToString(), reader("Comments").ToString())
                    Loop
                    reader.Close()
                    conn.Close()
                End Using
            End Using
            SetRootReviewStatus()
            GetComments()
            ' This reset comes last because the check changes made while loading pass through
            ' ctlDocTree_AfterCheck, which marks the review as changed.
            SetReviewChangedStatus(False)
        End If

    End Sub
    ''' <summary>
    ''' Reads only the first row. If there is none, _comments keeps whatever value it had before.
    ''' </summary>
    Private Sub GetComments()
        Using conn As New SqlConnection(g_connectionString)
            Using cmd As New SqlCommand("usp_GetFormDataReviewStatus", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", _formID))
                conn.Open()
                Dim reader As SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    _comments = reader("Comments").ToString()
                End If
                reader.Close()
                conn.Close()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Stops at the first group whose DataGroupName matches.
    ''' </summary>
    Private Sub PopulateDataReviewByGroup(groupName As String, completed As Boolean, incompleteItems As String, comments As String)
        For Each item As DataGroupTreeNode In _root.Nodes
            If item.DataGroupName = groupName Then
                item.OpenReviewData(completed, incompleteItems, comments)
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Set while the code changes Checked itself, because the TreeView raises AfterCheck for those
    ''' changes too. Without it, each cascade would re-enter the handler and the parent and child
    ''' updates would undo each other.
    ''' </summary>
    Private _ignoreCheckChange As Boolean
    ''' <summary>
    ''' A group change cascades to its children. An element change updates its parent. A root change
    ''' cascades to every group and its children. Any change marks the review as unsaved.
    ''' </summary>
    Private Sub ctlDocTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles ctlDocTree.AfterCheck
        If _ignoreCheckChange Then Return
        If TypeOf e.Node Is DataGroupTreeNode Then
            If Not e.Node.IsExpanded Then e.Node.Expand()
            _ignoreCheckChange = True
            If e.Node.Checked Then
                DirectCast(e.Node, DataGroupTreeNode).SelectAll()
            Else
                DirectCast(e.Node, DataGroupTreeNode).UnselectAll()
            End If
            _ignoreCheckChange = False
            If e.Node.Checked Then
                e.Node.ForeColor = Color.Green
            Else
                e.Node.ForeColor = Me.ForeColor
            End If
        ElseIf TypeOf e.Node Is ElementTreeNode Then
            ' For example, ticking the last unchecked child of three checks the group, and
            ' unticking any child unchecks the group while its siblings keep their checks. The
            ' guard stops the group branch from cascading back onto the children.
            If DirectCast(e.Node.Parent, DataGroupTreeNode).IsAllChildrenSelected() Then
                If Not e.Node.Parent.Checked Then
                    _ignoreCheckChange = True
                    e.Node.Parent.Checked = True
                    e.Node.Parent.ForeColor = Color.Green
                    _ignoreCheckChange = False
                End If
            Else
                If e.Node.Parent.Checked Then
                    _ignoreCheckChange = True
                    e.Node.Parent.Checked = False
                    e.Node.Parent.ForeColor = System.Drawing.SystemColors.WindowText
                    _ignoreCheckChange = False
                End If
            End If
            If e.Node.Checked Then
                e.Node.ForeColor = Color.Green
            Else
                e.Node.ForeColor = Me.ForeColor
            End If
        ElseIf _root.Equals(e.Node) Then
            'Root
            Dim selected As Boolean = _root.Checked
            _ignoreCheckChange = True
            For Each item As DataGroupTreeNode In _root.Nodes
                If selected Then
                    item.SelectAll()
                    item.Checked = True
                Else
                    item.UnselectAll()
                    item.Checked = False
                End If
            Next
            _ignoreCheckChange = False
            If selected Then
                _root.ForeColor = Color.Green
            Else
                _root.ForeColor = System.Drawing.SystemColors.WindowText
            End If
        End If
        ' Root status is recomputed when a group or element node changed.
        If TypeOf e.Node Is DataGroupTreeNode OrElse TypeOf e.Node Is ElementTreeNode Then
            SetRootReviewStatus()
        End If
        ' Any check change enables Save until the review is saved or reloaded.
        SetReviewChangedStatus(True)
    End Sub
    ''' <summary>
    ''' The root ends up checked only when every group is checked, and also when there are no
    ''' groups. The guard keeps the root branch of AfterCheck from cascading back down to the
    ''' groups.
    ''' </summary>
    Private Sub SetRootReviewStatus()
        Dim allChecked As Boolean = True
        For Each item As DataGroupTreeNode In _root.Nodes
            If Not item.Checked Then
                allChecked = False
                Exit For
            End If
        Next

        _ignoreCheckChange = True
        _root.Checked = allChecked
        If allChecked Then
            _root.ForeColor = Color.Green
            _root.Checked = True
        Else
            _root.ForeColor = System.Drawing.SystemColors.WindowText
            _root.Checked = False
        End If
        _ignoreCheckChange = False
    End Sub

    ''' <summary>
    ''' Returns unless a review was opened, meaning the form ID is positive and checkboxes are on.
    ''' It then writes one row per group and the form status with the root check and _comments.
    ''' </summary>
    Public Sub SaveFormReviewData()
        If _formID <= 0 Or ctlDocTree.CheckBoxes = False Then Return
        ' Existing rows are cleared before each group writes its own, so the stored rows mirror
        ' the current groups.
        ClearFormDataReview()
        For Each item As DataGroupTreeNode In _root.Nodes
            item.Save(_formID)
        Next
        'Update root review status
        Using conn As New SqlConnection(g_connectionString)
            Using cmd As New SqlCommand("usp_UpdateFormDataReviewStatus", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", _formID))
                cmd.Parameters.Add(New SqlParameter("@Complete", _root.Checked))
                cmd.Parameters.Add(New SqlParameter("@Comments", _comments))
                conn.Open()
                cmd.ExecuteNonQuery()
                conn.Close()
            End Using
        End Using
        SetReviewChangedStatus(False)

    End Sub

    Private Sub ClearFormDataReview()
        Using conn As New SqlConnection(g_connectionString)
            Using cmd As New SqlCommand("usp_ClearFormDataReview", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", _formID))
                conn.Open()
                cmd.ExecuteNonQuery()
                conn.Close()
            End Using
        End Using
    End Sub
    Private Sub SaveDataReviewButton_Click(sender As Object, e As EventArgs) Handles SaveDataReviewButton.Click
        SaveFormReviewData()
    End Sub

    ''' <summary>
    ''' Reloads the review from the database, which discards unsaved check changes. Edited comments
    ''' are replaced only if GetComments finds a row.
    ''' </summary>
    Private Sub CancelDataReviewButton_Click(sender As Object, e As EventArgs) Handles CancelDataReviewButton.Click
        OpenFormReview(_formID, _userID)
    End Sub

    ''' <summary>
    ''' The review is marked changed only when the text actually differs, and nothing is written
    ''' until Save.
    ''' </summary>
    Private Sub CommentsButton_Click(sender As Object, e As EventArgs) Handles CommentsButton.Click
        Dim f = New DataReviewCommentsDialog With {.CommentsBody = _comments}
        Using f
            If f.ShowDialog() = DialogResult.OK Then
                If _comments <> f.CommentsBody Then
                    _comments = f.CommentsBody
                    SetReviewChangedStatus(True)
                End If
            End If
        End Using
    End Sub
    Private Sub SetReviewChangedStatus(status As Boolean)
        ReviewChanged = status
        SaveDataReviewButton.Enabled = status
    End Sub

    ''' <summary>
    ''' A leaf node that carries the keys used for selection, search and the empty-value lookup. Its
    ''' Text is the display text, and ToString returns the Caption, or the ControlName when the
    ''' Caption is empty.
    ''' </summary>
    Private Class ElementTreeNode
        Inherits TreeNode
        Public Sub New(text As String, category As String, name As String, controlName As String, ccode As String, caption As String, contents As String, pageID As Short)
            MyBase.New(text)
            Me.Category = category
            ElementName = name
            Me.ControlName = controlName
            Me.CCode = ccode
            Me.Caption = caption
            Me.Contents = contents
            Me.PageID = pageID
        End Sub

        ''' <summary>
        ''' The upper-cased search text must equal CCode exactly, while Caption, Contents and
        ''' ControlName match on a case-insensitive substring. For example, "ab1" matches a CCode of
        ''' "AB1". Empty text matches through Contents, because IndexOf returns 0 for an empty
        ''' string; SearchNode never passes empty text.
        ''' </summary>
        Public Function Match(strSearch As String) As Boolean

            If strSearch.Length > 0 Then
                If strSearch.ToUpper() = Me.CCode Then Return True
                If Caption.IndexOf(strSearch, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            End If

            If Contents.IndexOf(strSearch, StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            ElseIf ControlName.IndexOf(strSearch, StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function ToString() As String
            If Caption.Length = 0 Then Return ControlName
            Return Caption
        End Function

        Property Category As String
        Property ElementName As String
        Property ControlName As String
        Property CCode As String
        Property Caption As String
        Property Contents As String
        Property PageID As Integer

    End Class
    ''' <summary>
    ''' A group node whose DataGroupName is the category key for review rows. Its Comments are
    ''' loaded with the review and written back by Save.
    ''' </summary>
    Private Class DataGroupTreeNode
        Inherits TreeNode

        Public Sub New(text As String, dataGroupName As String)
            MyBase.New(text)
            Me.DataGroupName = dataGroupName
        End Sub

        Property DataGroupName As String
        Property Comments As String = ""
        ''' <summary>
        ''' Also returns True for a group that has no children.
        ''' </summary>
        Public Function IsAllChildrenSelected()
            For Each item As TreeNode In Me.Nodes
                If item.Checked = False Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Checks and colors every child and colors the group, but leaves the group's own Checked
        ''' state unchanged.
        ''' </summary>
        Public Sub SelectAll()
            If Me.Nodes.Count > 0 Then
                For Each item As TreeNode In Me.Nodes
                    item.Checked = True
                    item.ForeColor = Color.Green
                Next
            End If
            Me.ForeColor = Color.Green
        End Sub
        ''' <summary>
        ''' The group's color is reset first, so the children copy the default color. The group's
        ''' own Checked state is unchanged.
        ''' </summary>
        Public Sub UnselectAll()
            Me.ForeColor = System.Drawing.SystemColors.WindowText
            If Me.Nodes.Count > 0 Then
                For Each item As TreeNode In Me.Nodes
                    item.Checked = False
                    item.ForeColor = Me.ForeColor
                Next
            End If
        End Sub
        ''' <summary>
        ''' Every child starts out complete, and the group is unchecked. Names split from the
        ''' semicolon list and trimmed mark their children incomplete. For example, "A; C" with
        ''' children A, B and C leaves only B checked. Names that match no child are ignored.
        ''' </summary>
        Public Sub PopulateIncompletedItems(values As String)
            Dim nodeStatus As New List(Of TreeNodeStatusItem)
            For Each item As ElementTreeNode In Me.Nodes
                nodeStatus.Add(New TreeNodeStatusItem(item.ElementName))
            Next
            Me.Checked = False
            Dim ll = values.Split(";"c)
            For i = 0 To ll.Length() - 1
                Dim itemName As String = ll(i)
                Dim nodeItem As TreeNodeStatusItem = nodeStatus.Find(Function(c) c.ItemName = itemName.Trim())
                If Not nodeItem Is Nothing Then
                    nodeItem.Checked = False
                End If
            Next

            For Each item In nodeStatus
                CheckNodeByName(item.ItemName, item.Checked)
            Next
        End Sub
        Private Sub CheckNodeByName(itemName As String, checked As Boolean)
            For Each item As ElementTreeNode In Me.Nodes
                If item.ElementName = itemName Then
                    item.Checked = checked
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' A completed group checks all its children; otherwise the stored list decides which
        ''' children stay unchecked.
        ''' </summary>
        Public Sub OpenReviewData(completed As Boolean, incompleteItems As String, comments As String)
            Me.Comments = comments
            If completed Then
                SelectAll()
            Else
                PopulateIncompletedItems(incompleteItems)
            End If
        End Sub
        Private Class TreeNodeStatusItem

            Public Sub New(itemName As String)
                Me.ItemName = itemName
                Me.Checked = True
            End Sub
            Property ItemName As String
            Property Checked As Boolean
        End Class

        ''' <summary>
        ''' A checked group saves an empty list. Otherwise the ElementNames of the unchecked
        ''' children are joined with "; ", so children A and C unchecked give "A; C", which
        ''' PopulateIncompletedItems reads back.
        ''' </summary>
        Public Sub Save(formID As Integer)
            Dim checked As Boolean = Me.Checked
            Dim incompleteItems As String = ""
            If Not checked Then
                For Each item As ElementTreeNode In Me.Nodes
                    If Not item.Checked Then
                        If incompleteItems.Length = 0 Then
                            incompleteItems = item.ElementName
                        Else
                            incompleteItems = incompleteItems + "; " + item.ElementName
                        End If
                    End If
                Next
            End If
            Using conn As New SqlConnection(g_connectionString)
                Using cmd As New SqlCommand("usp_UpdateFormDataReview", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                    cmd.Parameters.Add(New SqlParameter("@Category", DataGroupName))
                    cmd.Parameters.Add(New SqlParameter("@Completed", checked))
                    If checked Then
                        cmd.Parameters.Add(New SqlParameter("@IncompleteItems", ""))
                    Else
                        cmd.Parameters.Add(New SqlParameter("@IncompleteItems", incompleteItems))
                    End If
                    cmd.Parameters.Add(New SqlParameter("@Comments", Me.Comments))

                    conn.Open()
                    cmd.ExecuteNonQuery()
                    conn.Close()
                End Using
            End Using
        End Sub
    End Class
End Class
