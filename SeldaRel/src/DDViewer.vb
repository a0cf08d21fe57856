' Hosts a category tree beside three content panes (a category list, an item editor and a
' read-only reader) and switches which pane fills the right side. Tree clicks and list
' double-clicks route through OpenCategoryByID or OpenDDItem and then assign ViewType. The
' ViewType setter raises ViewTypeChanged only when the value changes, but it lays out the panes on
' every assignment. EditLevel decides between editor and reader for elements, so setting it
' re-runs the ViewType setter and reopens the current item in the newly chosen pane.
Imports System.Data.SqlClient

Public Class DDViewer
    ''' <summary>
    ''' Root hides every pane, Level1 and Level2 show the category list, and Element shows either
    ''' the editor or the reader.
    ''' </summary>
    Enum ViewTypes
        Root
        Level1
        Level2
        Element
    End Enum
    Public Event ViewTypeChanged As EventHandler
    Public Property AllowCopy As Boolean
        Get
            Return ctlCatView.AllowCopy
        End Get
        Set(value As Boolean)
            ctlCatView.AllowCopy = value
        End Set
    End Property
    ''' <summary>
    ''' Maps straight onto the splitter position, so it is the left tree panel's width in pixels.
    ''' </summary>
    Public Property FolderPanelWidth As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by OpenDDItem, so it stays 0 until an item is opened; EditLevel reopens it only
    ''' when it is positive.
    ''' </summary>
    Private _currentDDItemID As Integer
    Public ReadOnly Property CurrentDDItemID As Integer
        Get
            Return _currentDDItemID
        End Get
    End Property

    Private _viewType As ViewTypes
    Public Property ViewType() As ViewTypes
        Get
            Return _viewType
        End Get
        Set(ByVal value As ViewTypes)
            ' The event fires only on a real change, but the layout below runs on every
            ' assignment, which EditLevel relies on by assigning the current value.
            If _viewType <> value Then
                _viewType = value
                RaiseEvent ViewTypeChanged(Me, New EventArgs())
            End If

            Select Case value
                Case ViewTypes.Level1, ViewTypes.Level2

                    ctlDefinition.Visible = False
                    ctlDefinition.Dock = DockStyle.None
                    ctlCatView.Dock = DockStyle.Fill
                    ctlCatView.Visible = True
                    ctlCatView.BringToFront()
                Case ViewTypes.Element
                    ctlCatView.Visible = False
                    ctlCatView.Dock = DockStyle.None
                    ' The read-only level gets the reader pane, and any other level gets the
                    ' editable definition pane.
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
                Case Else
                    ctlDefinition.Visible = False
                    ctlCatView.Visible = False
                    ctlReader.Visible = False

            End Select

        End Set
    End Property

    Public Property EditLevel() As DDItemView.EditLevels
        Get
            Return ctlDefinition.EditLevel
        End Get
        Set(ByVal value As DDItemView.EditLevels)

            ctlDefinition.EditLevel = value

            ViewType = _viewType 'to set control for readonly or full edit
            ' The item was loaded into the pane that was visible before, so it must be loaded
            ' again: switching from ReadOnly to FullControl while viewing item 12 reloads item 12
            ' into the editor.
            If _viewType = ViewTypes.Element And _currentDDItemID > 0 Then
                OpenItem(_currentDDItemID)
            End If
            ' Only full control gets the tree's context menu.
            If value = DDItemView.EditLevels.FullControl Then
                tvCategory.ContextMenuStrip = ContextMenuStrip1
            Else
                tvCategory.ContextMenuStrip = Nothing
            End If
        End Set
    End Property
    Public WriteOnly Property FullView As Boolean
        Set(value As Boolean)
            ctlReader.FullView = value
        End Set
    End Property
    Public Sub AddNew()
        ' Ignored at any level below full control; the blank item is opened in the editor after
        ' switching to the element layout.
        If ctlDefinition.EditLevel = DDItemView.EditLevels.FullControl Then
            ViewType = ViewTypes.Element
            ctlDefinition.Open(-1) 'open blank DD item
        End If


    End Sub
    Public Sub ToExcel()
        ' Export works only while the category list is showing, which is the same test CanExport
        ' uses.
        If _viewType = ViewTypes.Level1 Or _viewType = ViewTypes.Level2 Then
            ctlCatView.ToExcel()
        End If

    End Sub
    Public Function CanExport() As Boolean
        Return (_viewType = ViewTypes.Level1 Or _viewType = ViewTypes.Level2)
    End Function
    Public Sub RefreshTree()
        tvCategory.Load("Data Dictionary")
    End Sub
    Public Sub OpenItem(catID As Integer)
        OpenDDItem(catID)
        Exit Sub

    End Sub
    Private Sub ctlDefinition_ItemDeleted(sender As Object, e As EventArgs) Handles ctlDefinition.ItemDeleted
        RefreshTree()

    End Sub
    Private Sub ctlCatView_ItemDoubleClick(sender As Object, e As DDItemDoubleClickEventArgs) Handles ctlCatView.ItemDoubleClick
        OpenDDItem(e.ID)
    End Sub
    Private Sub OpenDDItem(id As Integer)
        ' ViewType is set before loading so that the pane matching the current EditLevel is
        ' visible; the reader takes the ID as a string.
        ViewType = ViewTypes.Element
        _currentDDItemID = id
        If ctlDefinition.EditLevel = DDItemView.EditLevels.ReadOnly Then
            ctlReader.Open(CStr(id))
        Else
            ctlDefinition.Open(id)
        End If
    End Sub

    Private Sub mnuAddCategory_Click(sender As Object, e As EventArgs) Handles mnuAddCategory.Click

    End Sub
    Private Sub tvCategory_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles tvCategory.DrawNode
        ' Leaves all node painting to the default renderer.
        e.DrawDefault = True
        Exit Sub
    End Sub

    Private Sub tvCategory_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvCategory.NodeMouseClick
        If e.Node Is Nothing Then Exit Sub
        ' Category nodes open their listing at Level2, element nodes open the item itself, and any
        ' other node type is ignored.
        If TypeOf e.Node Is CategoryTreeNode Then
            ctlCatView.OpenCategoryByID(DirectCast(e.Node, CategoryTreeNode).CategoryID, e.Node.Text)
            ViewType = ViewTypes.Level2
        ElseIf TypeOf e.Node Is ElementTreeNode Then

            OpenDDItem(DirectCast(e.Node, ElementTreeNode).ItemID)

        End If

    End Sub
End Class
