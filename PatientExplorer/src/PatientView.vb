' Hosts a patient browser that links a search panel, a patient info panel, a study tree and a form
' list view, and passes settings from the host on to them. Selecting a patient in the search
' panel, or calling Open, clears the tree and list. It then opens the patient in the info panel
' and loads that patient's studies into the tree, using the abbreviation the info panel has just
' read. Selecting a tree node fills the list view. Right-clicking the tree or the list builds a
' context menu whose items are shown or enabled from the user type and the clicked item. Several
' properties write g_ variables instead of child controls, and both right-click handlers read
' g_UserInfo.UserType, which this class fills only in the UserInfo setter.
Imports System.ComponentModel

Public Class PatientView
    ''' <summary>
    ''' Raised only by the View setter, and only when the style really changes; the four view menu
    ''' handlers set ctlFormListView.View directly, so they never raise it.
    ''' </summary>
    Event ViewStyleChanged As EventHandler

    ''' <summary>
    ''' The value is read from the info panel, but a write also decides whether the search panel may
    ''' add patients, so both follow one flag. The UserInfo setter writes the info panel's flag
    ''' directly and leaves CanAddNewPatient as it was.
    ''' </summary>
    Public Property CanViewPatientID() As Boolean
        Get
            Return ctlPatientInfo.CanViewPatientID
        End Get

        Set(value As Boolean)
            ctlPatientInfo.CanViewPatientID = value
            ctlPTSearchPanel.CanAddNewPatient = value
        End Set
    End Property

    'request that we reload the current patient info.
    Public Sub RefreshSelectedPatient()
        ctlPTSearchPanel.ResendSelectedPatient()
    End Sub
    ''' <summary>
    ''' Comes from the info panel, so it reflects the last OpenPatient call rather than whatever is
    ''' highlighted in the search panel.
    ''' </summary>
    Public ReadOnly Property PatientID() As Integer
        Get
            Return ctlPatientInfo.PatientID
        End Get
    End Property

    Public ReadOnly Property PatientAbbrev() As String
        Get
            Return ctlPatientInfo.PatientAbbrev
        End Get
    End Property
    Public ReadOnly Property PatientGuid() As String
        Get
            Return ctlPatientInfo.PatientGuid
        End Get
    End Property

    ''' <summary>
    ''' Stored in g_LanguageID rather than in a child control, so every piece of code that reads
    ''' that variable sees the value set here.
    ''' </summary>
    Public Property LanguageID() As Short
        Get
            Return g_LanguageID
        End Get
        Set(value As Short)
            g_LanguageID = value
        End Set
    End Property

    ''' <summary>
    ''' Like LanguageID, the value lives in a shared variable, g_SystemName, and not in this
    ''' control.
    ''' </summary>
    Public Property SystemName() As String
        Get
            Return g_SystemName
        End Get
        Set(value As String)
            g_SystemName = value
        End Set
    End Property

    'This sets the premission of the view when being used to for data review.
    Public WriteOnly Property DataReview() As Boolean
        Set(value As Boolean)
            ' Passed straight to the list view; nothing in this class reads it back, which is why
            ' the property is write-only.
            ctlFormListView.DataReview = value
        End Set
    End Property

    'This is the information required to connect to a server
    <DefaultValue(GetType(String), "")>
    Public WriteOnly Property ConnectionString() As String
        Set(value As String)
            ' A Nothing value is stored as an empty string, so the Length check further down never
            ' meets a null reference and an unset connection disables the search panel.
            If value Is Nothing Then
                g_ConnectionString = ""
            Else
                g_ConnectionString = value
            End If

            'send it off to the child control
            ctlPTSearchPanel.ConnectionString = g_ConnectionString

            'we should disable our entire control if we do not have a g_connectionstring
            'this is the correct way to disable the control
            ctlPTSearchPanel.Enabled = (g_ConnectionString.Length > 0)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores zero and negative values and leaves the splitter where it is; a positive
    ''' value goes straight to SplitContainer1.
    ''' </summary>
    <DefaultValue(GetType(Integer), "250")>
    Public Property SplitterDistance() As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            If value > 0 Then
                SplitContainer1.SplitterDistance = value
            End If
        End Set
    End Property

    <DefaultValue(GetType(String), "")>
    Public Property UserInfo() As String
        Get
            Return My.Settings._UID
        End Get
        Set(value As String)
            ' A Nothing value returns before any change, so the current user, the shared IDs and
            ' the menu visibility all stay as they were.
            If value Is Nothing Then Exit Property

            ' The first call builds the UID object, and later calls reparse into that same object.
            ' Any code already holding g_UserInfo therefore sees the new user.
            If g_UserInfo Is Nothing Then
                g_UserInfo = New PtDataAdaptor.UID(value)
            Else
                g_UserInfo.Parse(value)
            End If

            ' Copies the parsed IDs into shared variables so that code elsewhere can use them
            ' without going through g_UserInfo.
            g_UserID = g_UserInfo.UserID
            g_HomeInstitutionID = g_UserInfo.HomeInstitutionID

            'now let's apply the privacy to our user
            'can delete is the same as admin
            ctlPatientInfo.DeleteButtonEnabled = ((g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Admin) Or (g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.PersonalAdmin))
            'can view patient id is tied to audit and privacy
            ctlPatientInfo.CanViewPatientID = g_UserInfo.CanViewPatientID

            ' Only Admin sees the add, delete and transfer study items and their separator.
            ' PersonalAdmin gets the patient delete button above but not these menu items.
            If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Admin Then
                ToolStripSeparator9.Visible = True
                AddStudyToolStripMenuItem.Visible = True
                DeleteStudyToolStripMenuItem.Visible = True
                TransferStudyToToolStripMenuItem.Visible = True
            Else
                ToolStripSeparator9.Visible = False
                AddStudyToolStripMenuItem.Visible = False
                DeleteStudyToolStripMenuItem.Visible = False
                TransferStudyToToolStripMenuItem.Visible = False
            End If
            ' The lock-all and unlock-all items and their separator are hidden for every user
            ' type. ctlStudyTree_MouseUp changes only their Enabled state, never their visibility.
            LockAllDocumentsToolStripMenuItem.Visible = False
            UnlockAllDocumentsToolStripMenuItem.Visible = False
            ToolStripSeparator1.Visible = False
        End Set
    End Property


    Public Property View() As View
        Get
            Return ctlFormListView.View
        End Get
        Set(value As View)
            ' Comparing first keeps ViewStyleChanged from firing when the same style is assigned
            ' again.
            If ctlFormListView.View <> value Then
                ctlFormListView.View = value
                RaiseEvent ViewStyleChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    Private Sub ctlPTSearchPanel_PatientSelected(sender As Object, e As EventArgs) Handles ctlPTSearchPanel.PatientSelected
        ' The wait cursor is set before the Try so that the Finally block always restores it, even
        ' after an error.
        Me.Cursor = Cursors.WaitCursor

        Try
            ' The tree is cleared before the ID check. For example, a selectedID of 0 leaves an
            ' empty tree, hides the info panel and leaves the list view with its old items.
            ctlStudyTree.Nodes.Clear()
            Dim selectedID As Integer = ctlPTSearchPanel.SelectedPatientID
            If selectedID > 0 Then
                ' The placeholder node and the emptied list are painted by DoEvents before the
                ' slow loads start. DoEvents can also process other queued UI events while this
                ' handler is still running.
                ctlStudyTree.Nodes.Add(New TreeNode("Loading..."))
                ctlFormListView.Items.Clear()
                Application.DoEvents()

                ctlPatientInfo.Visible = True
                ' The order matters: OpenPatient must run first, because LoadPatient and the
                ' search text both take the abbreviation the info panel has just loaded.
                ctlPatientInfo.OpenPatient(selectedID)
                ctlStudyTree.LoadPatient(selectedID, ctlPatientInfo.PatientAbbrev)
                ctlPTSearchPanel.txtSearch.Text = ctlPatientInfo.PatientAbbrev
            Else
                ctlPatientInfo.Visible = False
            End If
        Catch ex As Exception
            ' Any failure is shown in a message box and absorbed. The tree and panels keep
            ' whatever they held at that point, such as the Loading node.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same load sequence as the PatientSelected handler, but for an ID passed in by the
    ''' caller. Unlike that handler, a non-positive ID only hides the info panel and leaves the tree
    ''' untouched.
    ''' </summary>
    Public Sub Open(patientID As Integer)
        Me.Cursor = Cursors.WaitCursor

        Try
            If patientID > 0 Then
                ctlStudyTree.Nodes.Clear()
                ctlStudyTree.Nodes.Add(New TreeNode("Loading..."))
                ctlFormListView.Items.Clear()
                Application.DoEvents()

                ctlPatientInfo.Visible = True
                ctlPatientInfo.OpenPatient(patientID)
                ctlStudyTree.LoadPatient(patientID, ctlPatientInfo.PatientAbbrev)
                ctlPTSearchPanel.txtSearch.Text = ctlPatientInfo.PatientAbbrev
            Else
                ctlPatientInfo.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub AddNewPatient()
        ctlPTSearchPanel.AddNewPatient()
    End Sub


    Public Sub EditCurrentPatient()
        ctlPatientInfo.EditPatient()
    End Sub

    ''' <summary>
    ''' Passes focus to the search panel so that typing goes straight into the patient search.
    ''' </summary>
    Private Sub PatientView_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ctlPTSearchPanel.Focus()
    End Sub

    Private Sub ctlFormListView_MouseUp(sender As Object, e As MouseEventArgs) Handles ctlFormListView.MouseUp
        Dim ht As ListViewHitTestInfo

        ' Only right-clicks are handled. The clicked item is selected first, so that CanAccess,
        ' CanRename and CanDelete, and later the Open, Rename and Delete handlers, all act on that
        ' item.
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ht = ctlFormListView.HitTest(e.Location)
            If Not (ht.Item Is Nothing) Then
                ht.Item.Selected = True
                If ctlFormListView.SelectedItems.Count > 0 Then
                    ' The list holds two item kinds, forms and documents, and each gets its own
                    ' rules for the menu.
                    If TypeOf (ht.Item) Is FormListViewItem Then
                        With CType(ht.Item, FormListViewItem)
                            UnlockToolStripMenuItem.Visible = False
                            ' A positive FormID marks an existing form. For any other value, Open
                            ' takes the B054 text and is enabled only in an active study, while
                            ' rename, delete and properties are turned off.
                            If (.FormID > 0) Then
                                Me.OpenToolStripMenuItem.Text = My.Resources.Resources.B053
                                Me.OpenToolStripMenuItem.Enabled = Me.ctlFormListView.CanAccess()
                                Me.RenameToolStripMenuItem.Enabled = Me.ctlFormListView.CanRename()
                                Me.DeleteToolStripMenuItem.Enabled = Me.ctlFormListView.CanDelete()
                                Me.PropertiesToolStripMenuItem.Enabled = True
                                ' The lock toggle appears only in an active study for user types
                                ' at or above Contributor, which relies on the order of the
                                ' UserTypes values. Its text is B052 for a locked form and B051
                                ' otherwise, and UnlockToolStripMenuItem_Click picks its action
                                ' from that text.
                                If ctlFormListView.ActiveStudy AndAlso g_UserInfo.UserType >= PtDataAdaptor.UID.UserTypes.Contributor Then
                                    If .FormLocked Then
                                        UnlockToolStripMenuItem.Text = My.Resources.Resources.B052
                                    Else
                                        UnlockToolStripMenuItem.Text = My.Resources.Resources.B051
                                    End If
                                    UnlockToolStripMenuItem.Visible = True
                                End If
                            Else
                                Me.OpenToolStripMenuItem.Text = My.Resources.Resources.B054
                                Me.OpenToolStripMenuItem.Enabled = Me.ctlFormListView.CanAccess() And ctlFormListView.ActiveStudy
                                Me.RenameToolStripMenuItem.Enabled = False
                                Me.DeleteToolStripMenuItem.Enabled = False
                                Me.PropertiesToolStripMenuItem.Enabled = False
                            End If
                        End With
                    ElseIf (TypeOf (ht.Item) Is DocListViewItem) Then
                        With CType(ht.Item, DocListViewItem)
                            UnlockToolStripMenuItem.Visible = False
                            ' Documents with a positive DocumentID also need an active study
                            ' before they can be renamed or deleted. Delete further requires that
                            ' the document is not locked.
                            If (.DocumentID > 0) Then
                                Me.OpenToolStripMenuItem.Text = My.Resources.Resources.B053
                                Me.OpenToolStripMenuItem.Enabled = Me.ctlFormListView.CanAccess()
                                Me.RenameToolStripMenuItem.Enabled = Me.ctlFormListView.CanRename() And ctlFormListView.ActiveStudy
                                Me.DeleteToolStripMenuItem.Enabled = Me.ctlFormListView.CanDelete() And ctlFormListView.ActiveStudy And Not .Locked

                                If ctlFormListView.ActiveStudy AndAlso g_UserInfo.UserType >= PtDataAdaptor.UID.UserTypes.Contributor Then
                                    If .Locked Then
                                        UnlockToolStripMenuItem.Text = My.Resources.Resources.B052
                                    Else
                                        UnlockToolStripMenuItem.Text = My.Resources.Resources.B051
                                    End If
                                    UnlockToolStripMenuItem.Visible = True
                                End If

                            Else
                                ' A non-positive DocumentID turns off all four item actions.
                                Me.OpenToolStripMenuItem.Enabled = False
                                Me.RenameToolStripMenuItem.Enabled = False
                                Me.DeleteToolStripMenuItem.Enabled = False
                                Me.PropertiesToolStripMenuItem.Enabled = False
                            End If
                        End With
                    End If
                    ' The menu opens at the click point, given in list view coordinates.
                    Me.ContextMenuStrip2.Show(Me.ctlFormListView, e.Location)
                End If
            End If
        End If
    End Sub

    Private Sub ctlStudyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles ctlStudyTree.AfterSelect
        ' Each tree selection, whether made by the user or by code, reloads the list view for the
        ' chosen node.
        ctlFormListView.Open(e.Node)
    End Sub

    Private Sub LargeIconToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LargeIconToolStripMenuItem.Click
        ' The view is set on the list directly, bypassing the View property, so ViewStyleChanged
        ' is not raised here.
        ctlFormListView.View = View.LargeIcon
    End Sub

    Private Sub SmallIconToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SmallIconToolStripMenuItem.Click
        ctlFormListView.View = View.SmallIcon
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        ctlFormListView.View = View.List
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailsToolStripMenuItem.Click
        ctlFormListView.View = View.Details
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        ctlFormListView.OpenSelectedItem()
    End Sub

    Private Sub UnlockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockToolStripMenuItem.Click
        ' B051 is the text used for an unlocked item, so clicking it locks the form; any other
        ' text unlocks it.
        If Me.UnlockToolStripMenuItem.Text = My.Resources.Resources.B051 Then
            ctlFormListView.LockSelectedForm()
        Else
            ctlFormListView.UnlockSelectedForm()
        End If
    End Sub

    Private Sub RenameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameToolStripMenuItem.Click
        ctlFormListView.RenameSelectedItem()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        ctlFormListView.DeleteSelectedItem()
    End Sub

    Private Sub RefreshToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem1.Click
        ctlFormListView.RefreshListView()
    End Sub

    Private Sub PropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripMenuItem.Click
        ctlFormListView.ShowSelectedItemProperites()
    End Sub

    Private Sub ReopenStudyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReopenStudyToolStripMenuItem.Click
        ctlStudyTree.ReopenStudy()
    End Sub

    Private Sub CloseStudyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseStudyToolStripMenuItem.Click
        ctlStudyTree.CloseStudy()
    End Sub

    Private Sub StudyPropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StudyPropertiesToolStripMenuItem.Click
        ShowStudyProperties()
    End Sub

    Public Sub ShowStudyProperties()
        ctlStudyTree.ShowStudyProperties()
    End Sub

    Private Sub TransferStudyToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransferStudyToToolStripMenuItem.Click
        ctlStudyTree.TransferStudy()
    End Sub

    Private Sub ctlStudyTree_MouseUp(sender As Object, e As MouseEventArgs) Handles ctlStudyTree.MouseUp
        Dim ht As TreeViewHitTestInfo

        ' Every study item is disabled first and then enabled again only as the clicked node
        ' allows, so states from an earlier right-click never carry over.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ht = Me.ctlStudyTree.HitTest(e.Location)
            If Not (ht.Node Is Nothing) Then
                ctlStudyTree.SelectedNode = ht.Node
                Me.CloseStudyToolStripMenuItem.Enabled = False
                Me.ReopenStudyToolStripMenuItem.Enabled = False
                LockAllDocumentsToolStripMenuItem.Enabled = False
                UnlockAllDocumentsToolStripMenuItem.Enabled = False
                Me.StudyPropertiesToolStripMenuItem.Enabled = False
                Me.TransferStudyToToolStripMenuItem.Enabled = False
                Me.DeleteStudyToolStripMenuItem.Enabled = False
                ' AddStudy is enabled for Admin on any node. For other users it keeps its earlier
                ' state, but the UserInfo setter has already hidden it for them.
                If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Admin Then
                    Me.AddStudyToolStripMenuItem.Enabled = True
                End If

                ' Properties, delete, transfer, the lock items and the close and reopen items can
                ' be enabled only on a study node; other nodes show them disabled.
                If TypeOf ht.Node Is StudyNode Then
                    Me.StudyPropertiesToolStripMenuItem.Enabled = True
                    If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Admin Then
                        DeleteStudyToolStripMenuItem.Enabled = True
                        TransferStudyToToolStripMenuItem.Enabled = True
                    End If
                    With CType(ctlStudyTree.SelectedNode, StudyNode)
                        ' Lock all and unlock all share a single flag, CanLockDocs.
                        LockAllDocumentsToolStripMenuItem.Enabled = .CanLockDocs
                        UnlockAllDocumentsToolStripMenuItem.Enabled = .CanLockDocs

                        CloseStudyToolStripMenuItem.Enabled = .CanCloseCase
                        ReopenStudyToolStripMenuItem.Enabled = .CanReopenCase
                    End With
                End If
                Me.ContextMenuStrip1.Show(Me.ctlStudyTree, e.Location)
            End If
        End If
    End Sub

    Private Sub AddStudyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddStudyToolStripMenuItem.Click
        Dim node As StudyNode
        ' AddStudy can return Nothing, and then the selection stays as it was. Setting
        ' SelectedNode raises AfterSelect, which fills the list with the new study's contents.
        node = ctlStudyTree.AddStudy()
        If Not (node Is Nothing) Then
            ctlStudyTree.SelectedNode = node
        End If
    End Sub

    Private Sub LockAllDocumentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LockAllDocumentsToolStripMenuItem.Click
        ctlStudyTree.LockAllDocuments()
    End Sub

    Private Sub UnlockAllDocumentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockAllDocumentsToolStripMenuItem.Click
        ctlStudyTree.UnLockAllDocuments()
    End Sub

    Private Sub DeleteStudyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteStudyToolStripMenuItem.Click
        Try
            ' The list is cleared only after DeleteStudy returns without error, so a failed delete
            ' leaves the list as it was. Errors go to CSErrorHandler rather than to a message box.
            Me.Cursor = Cursors.WaitCursor
            ctlStudyTree.DeleteStudy()
            ctlFormListView.Items.Clear()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub RefreshToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click
        ' The list is emptied along with the tree refresh, so it never shows contents for a node
        ' that no longer exists. It fills again on the next selection.
        ctlStudyTree.RefreshTree()
        ctlFormListView.Items.Clear()
    End Sub

    ''' <summary>
    ''' Both views are emptied after the info panel reports a deletion. ListView.Clear also removes
    ''' the list's columns, unlike the Items.Clear used elsewhere in this class.
    ''' </summary>
    Private Sub ctlPatientInfo_PatientDeleted(sender As Object, e As EventArgs) Handles ctlPatientInfo.PatientDeleted
        ctlStudyTree.Clear()
        ctlFormListView.Clear()
    End Sub

End Class
