' Hosts a tree of CRF, form, page and data-item nodes beside a content area that shows a layout
' view, an editable item definition or a read-only item reader. Tree selection and double-clicks
' in the layout view drive the ViewType property. ViewType swaps which panel fills the area and
' raises ViewTypeChanged when the type changes. Opening an item by ID walks the tree CRF by CRF,
' loading nodes on demand, and selecting the found node feeds back into the AfterSelect handler.
' The _currentCRF, _currentForm and _currentPage fields are overwritten as side effects of that
' search, so callers save and restore them.
Imports PtDataAdaptor
Imports FenraLix
Imports DalviZo

Public Class PageLayoutViewer
    Public Event ViewTypeChanged As EventHandler
    Public Enum ViewTypes
        Root
        CRF
        Form
        Page
        Element
    End Enum
    Private _viewType As ViewTypes

    ''' <summary>
    ''' ID of the item last opened; EditLevel reopens it when the view is Element and the ID is
    ''' above zero.
    ''' </summary>
    Private _currentDDItemID As Integer
    Private _currentCRF As CRFItemTreeNode
    Private _currentForm As FormItemTreeNode
    Private _currentPage As PageItemTreeNode
    Private _currentDDItem As DataItemTreeNode
    ''' <summary>
    ''' Set only while OpenSelectedDDItem runs; it blocks nested opens and makes OpenDDItem skip its
    ''' tree search.
    ''' </summary>
    Private _elementSelectingInProgress As Boolean
    Public Property AllowCopy As Boolean
        Get
            Return ctlCatView.AllowCopy
        End Get
        Set(value As Boolean)
            ctlCatView.AllowCopy = value
        End Set
    End Property
    Public Property FolderPanelWidth As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property
    Public Property ViewType As ViewTypes
        Get
            Return _viewType
        End Get
        Set(value As ViewTypes)
            ' The event fires only on a real change, but the panel layout below is reapplied on
            ' every assignment, which EditLevel relies on.
            If _viewType <> value Then
                _viewType = value
                RaiseEvent ViewTypeChanged(Me, New EventArgs())
            End If

            Select Case value
                    Case ViewTypes.Form, ViewTypes.Page
                        ctlDefinition.Visible = False
                        ctlDefinition.Dock = DockStyle.None
                        ctlCatView.Dock = DockStyle.Fill
                        ctlCatView.Visible = True
                        ctlCatView.BringToFront()
                    Case ViewTypes.Element
                        ctlCatView.Visible = False
                        ctlCatView.Dock = DockStyle.None

                        ' Read-only access shows the reader control instead of the definition
                        ' editor, so the choice depends on EditLevel at the moment ViewType is
                        ' set.
                        If ctlDefinition.EditLevel = DDItemView.EditLevels.ReadOnly Then
                            ctlDefinition.Dock = DockStyle.None
                            ctlDefinition.Visible = False
                            ctlReader.Dock = DockStyle.Fill
                            ctlReader.Visible = True
                            ctlReader.BringToFront()
                        Else
                            ctlReader.Dock = DockStyle.None
                            ctlReader.Visible = False
                            ctlDefinition.Dock = DockStyle.Fill
                            ctlDefinition.Visible = True
                            ctlDefinition.BringToFront()
                        End If
                    ' Root and CRF have no content panel, so all three panels are hidden.
                    Case Else
                        ctlDefinition.Visible = False
                        ctlCatView.Visible = False
                        ctlReader.Visible = False
                End Select
        End Set
    End Property
    Public Property EditLevel As DDItemView.EditLevels
        Get
            Return ctlDefinition.EditLevel
        End Get
        Set(value As DDItemView.EditLevels)
            ctlDefinition.EditLevel = value
            ' Reassigning the same type reruns the layout so the reader or editor choice follows
            ' the new level; reopening the item then loads it into whichever control is now shown.
            ViewType = _viewType
            If _viewType = ViewTypes.Element And _currentDDItemID > 0 Then
                OpenItem(_currentDDItemID)
            End If

            ' Only FullControl gets the tree's context menu; every other level removes it.
            If value = DDItemView.EditLevels.FullControl Then
                tvCategory.ContextMenuStrip = ContextMenuStrip1
            Else
                tvCategory.ContextMenuStrip = Nothing
            End If
        End Set
    End Property

    Public Sub RefreshTree()
        tvCategory.Load()

    End Sub

    Public Sub OpenItem(ByVal catID As Integer)
        OpenDDItem(catID)
    End Sub


    Private Sub ctlDefinition_ItemDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlDefinition.ItemDeleted
        RefreshTree()

    End Sub

    Private Sub ctlCatView_ItemDoubleClick(sender As Object, e As DDItemDoubleClickEventArgs) Handles ctlCatView.ItemDoubleClick
        ' A double-click is acted on only if the item lies in the form or page currently shown;
        ' the search also selects the item's tree node.
        Select Case _viewType
            Case ViewTypes.Form
                If _currentForm IsNot Nothing Then
                    If FindDDItemInAForm(e.ID, _currentForm) Then
                        OpenSelectedDDItem(e.ID)
                    End If
                End If
            Case ViewTypes.Page
                If _currentPage IsNot Nothing Then
                    If FindDDItemInAPage(e.ID, _currentPage) Then
                        OpenSelectedDDItem(e.ID)
                    End If
                End If
        End Select

    End Sub
    
    Private Sub OpenDDItem(ByVal id As Integer)
        ' Holds True when a CRF containing the item was found; stays False when the search is
        ' skipped or nothing matches.
        Dim ItemNotFound As Boolean
        ' The search functions overwrite _currentForm and _currentPage, so the shown ones are kept
        ' to restore if nothing matches.
        Dim shownForm As FormItemTreeNode = _currentForm
        Dim shownPage As PageItemTreeNode = _currentPage
        If Not _elementSelectingInProgress Then

            ' Example: for ID 42 on page P of form F in CRF C, the loop reaches C, the nested
            ' searches set _currentForm to F and _currentPage to P and select the item node, then
            ' the view switches to Element with 42 opened.
            For Each crfNode As CRFItemTreeNode In tvCategory.Nodes
                ItemNotFound = FindDDItemInACRF(id, crfNode)
                If ItemNotFound Then
                    _currentCRF = crfNode
                    Exit For
                End If
            Next
        End If
        If ItemNotFound Then
            ViewType = ViewTypes.Element
            _currentDDItemID = id
            If ctlDefinition.EditLevel = DDItemView.EditLevels.ReadOnly Then
                ctlReader.Open(CStr(id))
            Else
                ctlDefinition.Open(id)
            End If

        Else
            ' No match, or the search was skipped: the form and page that were shown are put back,
            ' and the view type is left as it was.
            _currentForm = shownForm
            _currentPage = shownPage
        End If
    End Sub

    Private Function FindDDItemInACRF(ByVal itemID As Integer, ByVal crfNode As CRFItemTreeNode) As Boolean
        If Not crfNode.Loaded Then
            crfNode.Load()
        End If
        ' Cleared first so a failed search leaves Nothing rather than a form from an earlier
        ' search.
        _currentForm = Nothing
        ' Only form children are searched, and the first form holding the item wins.
        For Each obj As Object In crfNode.Nodes
            If TypeOf obj Is FormItemTreeNode Then
                If FindDDItemInAForm(itemID, CType(obj, FormItemTreeNode)) Then
                    _currentForm = CType(obj, FormItemTreeNode)
                    Return True
                End If
            End If
        Next
        Return False

    End Function

    Private Function FindDDItemInAForm(ByVal itemID As Integer, ByVal formNode As FormItemTreeNode) As Boolean
        If Not formNode.Loaded Then
            formNode.Load()
        End If
        ' Cleared for the same reason as _currentForm in FindDDItemInACRF; it ends as the matching
        ' page or Nothing.
        _currentPage = Nothing

        ' Only page nodes are searched; a placeholder left by a failed load is skipped.
        For Each pageNode As PageItemTreeNode In formNode.Nodes.OfType(Of PageItemTreeNode)()
            If FindDDItemInAPage(itemID, pageNode) Then
                _currentPage = pageNode
                Return True
            End If
        Next
        Return False

    End Function
    Private Function FindDDItemInAPage(ByVal itemID As Integer, ByVal pageNode As PageItemTreeNode) As Boolean
        If Not pageNode.Loaded Then
            pageNode.Load()
        End If
        Dim pgElement As DataItemTreeNode

        ' Selecting the matching node raises AfterSelect, which opens the item through
        ' OpenSelectedDDItem.
        For Each pgElement In pageNode.Nodes.OfType(Of DataItemTreeNode)()
            If pgElement.ID = itemID Then
                tvCategory.SelectedNode = pgElement
                Return True
            End If

        Next
        Return False

    End Function

    Private Sub tvCategory_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles tvCategory.DrawNode
        ' Owner-drawn nodes are handed back to the tree's standard painting.
        e.DrawDefault = True
    End Sub

    Private Sub tvCategory_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvCategory.AfterSelect
        ' Each node type sets its matching view and remembers the node as the current CRF, page,
        ' form or item; the page and form layouts are loaded into the layout view by ID and name.
        If e.Node IsNot Nothing Then
            If TypeOf e.Node Is CRFItemTreeNode Then
                ViewType = ViewTypes.Root
                _currentCRF = CType(e.Node, CRFItemTreeNode)
            ElseIf TypeOf e.Node Is PageItemTreeNode Then
                Dim node As PageItemTreeNode = CType(e.Node, PageItemTreeNode)

                ctlCatView.OpenPageLayoutByID(node.PageID, node.PageName)
                ViewType = ViewTypes.Page
                _currentPage = CType(e.Node, PageItemTreeNode)
            ElseIf TypeOf e.Node Is FormItemTreeNode Then
                Dim node As FormItemTreeNode = CType(e.Node, FormItemTreeNode)

                ViewType = ViewTypes.Form
                ctlCatView.OpenFormByID(node.FormTypeID, node.FormName)
                _currentForm = CType(e.Node, FormItemTreeNode)
            ElseIf TypeOf e.Node Is DataItemTreeNode Then

                Dim node As DataItemTreeNode = CType(e.Node, DataItemTreeNode)
                ViewType = ViewTypes.Element
                OpenSelectedDDItem(node.ID)
                _currentDDItem = CType(e.Node, DataItemTreeNode)

            End If
        End If
    End Sub
    Private Sub OpenSelectedDDItem(ByVal ddItemID As Integer)
        ' Guards against reentry: a call made while an open is already in progress is ignored.
        If _elementSelectingInProgress = False Then
            Me._elementSelectingInProgress = True
            ViewType = ViewTypes.Element
            _currentDDItemID = ddItemID
            If ctlDefinition.EditLevel = DDItemView.EditLevels.ReadOnly Then
                ctlReader.Open(CStr(ddItemID))
            Else
                ctlDefinition.Open(ddItemID)
            End If
            Me._elementSelectingInProgress = False
        End If
    End Sub

    ''' <summary>
    ''' Export is delegated to the layout view, so it covers whatever form or page that view last
    ''' opened.
    ''' </summary>
    Public Sub ToExcel()
        ctlCatView.ToExcel()
    End Sub
End Class
