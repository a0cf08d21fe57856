' Shows the selected patient's medical records as a tree that loads on demand: a patient root, an
' opened-cases category and, when the count call finds any, a closed-cases category, then
' institutions, cases, and each case's form and document folders. Every node's Tag holds a string
' from PTFolderProperties.ToString, and that string is parsed back to decide what to load.
' ExpandNode runs from both BeforeExpand and AfterSelect, and the first time a node opens it swaps
' the "+" placeholder child for rows from a stored procedure. The host reads the selection through
' SelectedItem and the AfterSelect event. A right-click menu drives case creation, closing,
' reopening, deletion, transfer, access grants and document import, and most of these rebuild the
' whole tree through RedrawPage, which runs Open again.
Imports System.Data
Imports DalviZo
Imports System.Windows.Forms
Imports System.Drawing
Imports PTCaseDataset
Imports System.Data.SqlClient
Imports CSError
Imports PtDataAdaptor
Imports RalbeVex

Friend Class ClinicDocumentTree
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Raised whenever SelectedItem changes meaning: after a node is selected, when Open finds no
	''' patient, and after RedrawPage clears the selection.
	''' </summary>
	Public Event AfterSelect As EventHandler
	''' <summary>
	''' Raised only from the Import Documents menu item, and only when the selected node has a tag;
	''' the host reads the current selection to act on it.
	''' </summary>
	Public Event ImportDocument As EventHandler
	''' <summary>
	''' Patient root node that Open creates; SearchNode starts every lookup from here.
	''' </summary>
	Private _root As System.Windows.Forms.TreeNode = Nothing
	''' <summary>
	''' Home-institution node under the opened-cases category. Open resets it to Nothing, and it is
	''' set again only when PopulateHospitals runs for open cases; AddNewCase needs it to find and
	''' select the new case.
	''' </summary>
	Private _activeHomeInstitutionNode As TreeNode = Nothing
	''' <summary>
	''' Set by PopulateHospitals to the home-institution node while it loads open cases, then
	''' expanded and promoted to _activeHomeInstitutionNode.
	''' </summary>
	Private _homeInstitutionNode As TreeNode = Nothing
	''' <summary>
	''' XML from InstitutionInfo.ToXML for the home institution; it is copied into the tag of a case
	''' built by AddNewCase.
	''' </summary>
	Private _homeInstitutionInfo As String
    ''' <summary>
    ''' Selected node's tag followed by "|" and each child's tag, or an empty string when nothing is
    ''' selected.
    ''' </summary>
    Private _SelectedItem As String = ""

    ''' <summary>
    ''' Starts with no home-institution info; the tree stays empty until Open is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _homeInstitutionInfo = String.Empty
    End Sub

#Region "Public submodule"
    Public Property SelectedItem() As String
        Get
            Return _SelectedItem
        End Get
        Set(ByVal Value As String)
            _SelectedItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Empties the tree but leaves the cached nodes and SelectedItem untouched.
    ''' </summary>
    Public Sub Clear()
        Me.tvMedicalRecords.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch for the current patient in g_PatientInfo. Callers that
    ''' rebuild after a change go through RedrawPage, which also clears the selection afterward.
    ''' </summary>
    Public Sub Open()
        Dim ptName As String
        Dim p2 As PTFolderProperties

        tvMedicalRecords.Nodes.Clear()

        ' With no patient the control is disabled and listeners are told the selection is now
        ' empty.
        If g_PatientInfo.PatientID = 0 Then 'patient not selected
            Me.Enabled = False
            SelectedItem = ""
            RaiseEvent AfterSelect(Me, New System.EventArgs)
            Return
        End If

        ' Cached nodes belong to the tree just cleared, so they are dropped before the rebuild.
        If _activeHomeInstitutionNode IsNot Nothing Then _activeHomeInstitutionNode = Nothing
        _homeInstitutionNode = Nothing
        _homeInstitutionInfo = String.Empty

        ' Root label is the patient abbreviation plus the file number, for example "AB (#1234)".
        ptName = String.Format("{0} (#{1})", g_PatientInfo.PatientAbbrev, g_PatientInfo.FileNo)
        _root = tvMedicalRecords.Nodes.Add(ptName)
        p2 = New PTFolderProperties(PTFolderProperties.FolderTypes.Root, 0, 0, 0, 0, 0, True, True, g_PatientInfo.FullName, False, "")
        _root.Tag = p2.ToString

        ' The category the code names closedCases is added only when this count call returns a
        ' positive number; otherwise the root has just the opened-cases child.
        If PTCase.GetCaseNumberByStatus(g_PatientInfo.PatientID, 9999, g_ConnectionString) > 0 Then
            Dim closedCases As System.Windows.Forms.TreeNode
            closedCases = New System.Windows.Forms.TreeNode(My.Resources.B032)
            p2 = New PTFolderProperties(PTFolderProperties.FolderTypes.TopCategory, 0, 0, 0, 0, 0, False, False, My.Resources.B032, True, "")
            closedCases.Tag = p2.ToString
            _root.Nodes.Add(closedCases)
            ' A "+" child makes the node show an expander before its real children are loaded;
            ' ExpandNode removes it on first expansion.
            closedCases.Nodes.Add(New System.Windows.Forms.TreeNode("+"))
        End If

        Dim openedCases As System.Windows.Forms.TreeNode
        openedCases = New System.Windows.Forms.TreeNode(My.Resources.B033)
        p2 = New PTFolderProperties(PTFolderProperties.FolderTypes.TopCategory, 0, 0, 0, 0, 0, True, False, My.Resources.B033, False, "")
        openedCases.Tag = p2.ToString
        _root.Nodes.Add(openedCases)
        openedCases.Nodes.Add(New System.Windows.Forms.TreeNode("+"))

        ' Expanding fires BeforeExpand, so opening openedCases loads the hospital list. That load
        ' can set _activeHomeInstitutionNode, which the next check then expands fully.
        _root.Expand()
        openedCases.Expand()
        If _activeHomeInstitutionNode IsNot Nothing Then _activeHomeInstitutionNode.ExpandAll()
        Me.Enabled = True
        ' Selecting the root fires tvMedicalRecords_AfterSelect, which fills SelectedItem from the
        ' root and its two category children.
        tvMedicalRecords.SelectedNode = _root
    End Sub

	''' <summary>
	''' Asks for a case type, creates the case for the current patient and home institution,
	''' rebuilds the tree and then selects the new case node. Nothing is created when the selector
	''' returns zero or less.
	''' </summary>
	Public Sub AddNewCase()
		Dim caseID As Integer = -1
		Dim caseTypeID As Int16
		Dim selectType As CaseSelector
		Dim caseDate As Date
		Dim homeInstitutionID As Int16
		Dim ptCase As PTCase
		Dim p As PTFolderProperties
		Dim nodeTag As String

		'ask user about type of case (ie. MR, HIE...) to create
		selectType = New CaseSelector
		caseTypeID = selectType.SelectCaseType()

		If caseTypeID > 0 Then 'a new case is to be created
			Try
				'assign attributes values of the new case
				homeInstitutionID = CType(g_HomeInstitutionID, Int16)
				caseDate = Date.Now
				ptCase = New PTCase

				'create a new case
				caseID = ptCase.AddNewCase(caseTypeID, g_PatientInfo.PatientID, caseDate, homeInstitutionID, g_ConnectionString)
			Catch ex As Exception
				CSErrorHandler.Show(ex)
			End Try
		End If

		' The tree is updated only when the case was created and the home institution already
		' appeared under open cases.
		If caseID > 0 And _activeHomeInstitutionNode IsNot Nothing Then 'the new case information is added to tree
            ' Fallback tag for the new case, used as the search target if no rebuilt node carries
            ' the new case ID.
            nodeTag = (New PTFolderProperties(PTFolderProperties.FolderTypes.PtCase, g_HomeInstitutionID, caseTypeID, caseID, 0, 0, True, False, _
            PTCase.GetCaseTypeName(caseTypeID, g_ConnectionString), False, _homeInstitutionInfo)).ToString

            ' Open runs again here, so every node reference held before this line is stale,
            ' including _activeHomeInstitutionNode.
            RedrawPage()

            'the new case node is opened
            p = New PTFolderProperties(PTFolderProperties.FolderTypes.Institution, g_HomeInstitutionID, 0, 0, 0, 0, True, True, _
            g_UserInfo.HomeInstitutionName, False, _homeInstitutionInfo)
            ' After the rebuild, the home institution's children are the cases that
            ' PopulateInstitutionCases loaded. The one whose parsed CaseID equals the new ID
            ' supplies the exact tag string, because tags change once ChildLoaded is set.
            If _activeHomeInstitutionNode IsNot Nothing Then
                For Each n As TreeNode In _activeHomeInstitutionNode.Nodes
                    If n.Tag IsNot Nothing AndAlso (New PTFolderProperties(n.Tag.ToString)).CaseID = caseID Then nodeTag = n.Tag.ToString
                Next
                OpenFolder(_activeHomeInstitutionNode.Tag.ToString, nodeTag)
            End If
        End If
	End Sub

	''' <summary>
	''' Selects the child whose tag equals folderTag under the first node, in depth-first order,
	''' whose tag equals parentTag. If there is no match, the selection is left as it was.
	''' </summary>
	Public Sub OpenFolder(ByVal parentTag As String, ByVal folderTag As String)
		Dim matchFound As Boolean
		Dim selectedNode As TreeNode

		selectedNode = SearchNode(_root, parentTag, folderTag, matchFound)
		If matchFound And selectedNode IsNot Nothing Then tvMedicalRecords.SelectedNode = selectedNode
	End Sub
#End Region

#Region "Private submodule"

	''' <summary>
	''' Depth-first search from node that compares full tag strings, ignoring case. matchFound
	''' travels through the recursion by reference, so the first match ends every level of the walk.
	''' </summary>
	Private Function SearchNode(ByVal node As TreeNode, ByVal parentTag As String, ByVal folderTag As String, ByRef matchFound As Boolean) As TreeNode
		Dim tag As String = ""
        If node.Tag IsNot Nothing Then tag = node.Tag.ToString

		If String.Compare(tag, parentTag, True) = 0 Then 'node is found, check all of its child nodes for a matching target node
			' Expanding each candidate parent fires BeforeExpand, so its children are loaded
			' before they are compared.
			node.Expand()
			For Each n As TreeNode In node.Nodes
                If n.Tag IsNot Nothing Then
                    If String.Compare(n.Tag.ToString, folderTag, True) = 0 Then 'folder is found, return folder node
                        matchFound = True
                        Return n
                    End If
				End If
			Next
		End If

		' The walk goes down every child even after a parentTag match whose children held no
		' folderTag, so a later node with the same parent tag can still match.
		If node.Nodes.Count > 0 Then 'search remaining nodes for a match
			For Each n As TreeNode In node.Nodes
				Dim result As TreeNode
				result = SearchNode(n, parentTag, folderTag, matchFound)
				If matchFound Then Return result
            Next
		End If

		Return Nothing
	End Function

    ''' <summary>
    ''' Loads the chosen node's children first so their tags can be appended. For example, a node
    ''' tagged T with children C1 and C2 gives "T|C1|C2", and any untagged child contributes "?".
    ''' </summary>
    Private Sub tvMedicalRecords_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMedicalRecords.AfterSelect
        Dim str As String

        If e.Node IsNot Nothing Then
            ExpandNode(e.Node) 'populate child node is needed

            If e.Node.Tag IsNot Nothing Then
                str = e.Node.Tag.ToString 'parent node tag is always passed on child node tags that are selected
                For Each child As TreeNode In e.Node.Nodes

                    If child.Tag Is Nothing Then
                        str &= "|?"
                    Else
                        str &= "|" & child.Tag.ToString
                    End If
                Next
                SelectedItem = str
                RaiseEvent AfterSelect(Me, New System.EventArgs)
            End If
        End If
    End Sub

	Private Sub tvMedicalRecords_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvMedicalRecords.BeforeExpand
		ExpandNode(e.Node)
	End Sub

	''' <summary>
	''' Loads a node's children once: the parsed tag says which loader to run, and the tag is
	''' rewritten with ChildLoaded set so later calls return at once. A node without a tag is left
	''' as it is.
	''' </summary>
	Private Sub ExpandNode(ByVal node As TreeNode)
		Dim p As PTFolderProperties

		If node.Tag IsNot Nothing Then
			p = New PTFolderProperties(node.Tag.ToString)
			If p.ChildLoaded Then Return 'node has been expanded before, no reload needed

			'remove the dummy node to signify child only once
			For Each n As TreeNode In node.Nodes
				node.Nodes.Remove(n)
			Next

			' Root, form-folder and document-folder tags match no case here, so only their
			' placeholder removal and ChildLoaded update apply.
			Select Case p.ItemType
				Case PTFolderProperties.FolderTypes.TopCategory 'add hospital
					PopulateHospitals(p.IsOpenCase, node)
				Case PTFolderProperties.FolderTypes.Institution ' add cases
					PopulateInstitutionCases(p.InstitutionID, p.IsOpenCase, node, p.InstitutionInfo)
				Case PTFolderProperties.FolderTypes.PtCase 'add case multiple form folder
					PopulateCaseMultipleFormFolder(p.CaseType, p.CaseID, p.InstitutionID, p.IsOpenCase, node, p.InstitutionInfo)
			End Select
			p.ChildLoaded = True
			node.Tag = p.ToString()
		End If
	End Sub


	''' <summary>
	''' Adds one node per institution that the stored procedure returns for this patient, for either
	''' open or closed cases. The query also passes the current user and home institution.
	''' </summary>
	Private Sub PopulateHospitals(ByVal IsOpenCase As Boolean, ByVal parentNode As TreeNode)
		Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_ConnectionString)

		Try
			Dim cm As New SqlClient.SqlCommand("pesp_GetInstitutionsWithCases", con)
			cm.CommandType = CommandType.StoredProcedure
			cm.Parameters.Add(New SqlClient.SqlParameter("@PatientID", g_PatientInfo.PatientID))
			' The stored procedure takes the open/closed choice as 1 or 0.
			cm.Parameters.Add(New SqlClient.SqlParameter("@IsOpened", IIf(IsOpenCase, 1, 0)))
			cm.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", g_UserID))
			cm.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))
			con.Open()

			Dim dr As SqlClient.SqlDataReader = cm.ExecuteReader()
			' set up domain objects

			Do While dr.Read
				Dim instCode As Int16 = CType(dr("InstitutionID"), Int16)
				Dim instInfo As DalviZo.InstitutionInfo = New DalviZo.InstitutionInfo(instCode, dr("InstitutionAbbrev").ToString, dr("InstitutionName").ToString)

				' With Hide Other checked, only the row for the home institution becomes a node;
				' otherwise every returned institution is added.
				If chkHideOther.Checked Then
					If instCode = g_HomeInstitutionID Then
						Dim instName As String = dr("InstitutionName").ToString
						Dim hospital As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(instName)
						hospital.Tag = (New PTFolderProperties(PTFolderProperties.FolderTypes.Institution, instCode, 0, 0, 0, 0, IsOpenCase, False, instName, False, instInfo.ToXML))
						parentNode.Nodes.Add(hospital)
						hospital.Nodes.Add(New System.Windows.Forms.TreeNode("+"))
						' Only the open-cases pass records the home-institution node and its XML.
						If IsOpenCase AndAlso instCode = g_HomeInstitutionID Then
							_homeInstitutionNode = hospital
							_homeInstitutionInfo = instInfo.ToXML
						End If
					End If
				Else
					Dim instName As String = dr("InstitutionName").ToString
                    Dim hospital As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(instName)
					hospital.Tag = (New PTFolderProperties(PTFolderProperties.FolderTypes.Institution, instCode, 0, 0, 0, 0, IsOpenCase, False, instName, False, instInfo.ToXML))
					parentNode.Nodes.Add(hospital)
					hospital.Nodes.Add(New System.Windows.Forms.TreeNode("+"))
					If IsOpenCase AndAlso instCode = g_HomeInstitutionID Then
						_homeInstitutionNode = hospital
						_homeInstitutionInfo = instInfo.ToXML
					End If
				End If
			Loop
			dr.Close()
			cm.Dispose()

		Catch ex As Exception
			' Errors are shown to the user and loading stops; nodes already added stay in the
			' tree.
			CSErrorHandler.Show(ex)
		Finally
			If con.State = ConnectionState.Open Then con.Close()
			con.Dispose()
		End Try

		' This node can also be left over from an earlier open-cases load, but it becomes the
		' active node only on the open-cases pass.
		If _homeInstitutionNode IsNot Nothing Then 'expand the home institution node and save as the active node
			_homeInstitutionNode.Expand()
			If IsOpenCase Then _activeHomeInstitutionNode = _homeInstitutionNode
		End If

	End Sub

	''' <summary>
	''' Adds one case node, each with a "+" placeholder, for every case of this patient at this
	''' institution with the requested open or closed state.
	''' </summary>
	Private Sub PopulateInstitutionCases(ByVal institutionID As Short, ByVal IsOpenCase As Boolean, ByVal parentNode As TreeNode, ByVal institutionInfo As String)
		Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_ConnectionString)
		Try
			Dim cm As New SqlClient.SqlCommand("pesp_GetPatientInstitutionCaseList", con)
			cm.CommandType = CommandType.StoredProcedure
			cm.Parameters.Add(New SqlClient.SqlParameter("@PatientID", g_PatientInfo.PatientID))
			cm.Parameters.Add(New SqlClient.SqlParameter("@InstitutionID", institutionID))
			cm.Parameters.Add(New SqlClient.SqlParameter("@IsActive", IIf(IsOpenCase, 1, 0)))
			con.Open()

			Dim dr As SqlClient.SqlDataReader = cm.ExecuteReader()

			Do While dr.Read
				Dim caseName As String = dr("CaseTypeName").ToString()
				' UI cultures whose name starts with "zh-" (for example zh-TW) get the
				' CaseTypeNameZh column instead of CaseTypeName.
				If Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then caseName = dr("CaseTypeNameZh").ToString()

				Dim node As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(caseName)
				node.Tag = (New PTFolderProperties(PTFolderProperties.FolderTypes.PtCase, institutionID, CType(dr("CaseTypeID"), Int16), CType(dr("CaseID"), Int32), _
				0, 0, IsOpenCase, False, caseName, False, institutionInfo)).ToString()
				parentNode.Nodes.Add(node)
				node.Nodes.Add(New System.Windows.Forms.TreeNode("+"))
			Loop
			dr.Close()
			cm.Dispose()

		Catch ex As Exception
			CSErrorHandler.Show(ex)
		Finally
			If con.State = ConnectionState.Open Then con.Close()
			con.Dispose()
		End Try

	End Sub

	''' <summary>
	''' Adds a leaf node for each form type the stored procedure lists for the case, then one
	''' document-folder node. Neither kind gets a "+" placeholder, so expanding them loads nothing
	''' more.
	''' </summary>
	Private Sub PopulateCaseMultipleFormFolder(ByVal caseTypeID As Int16, ByVal caseID As Integer, ByVal institutionID As Int16, ByVal IsOpenCase As Boolean, _
	 ByVal parentNode As TreeNode, ByVal institutionInfo As String)
		Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection(g_ConnectionString)

		Try
			Dim cm As New SqlClient.SqlCommand("pesp_GetCaseMultipleFormTypesA", con)
			cm.CommandType = CommandType.StoredProcedure
			cm.Parameters.Add(New SqlClient.SqlParameter("@CaseTypeID", caseTypeID))
			cm.Parameters.Add(New SqlClient.SqlParameter("@InstitutionID", institutionID))
			cm.Parameters.Add(New SqlClient.SqlParameter("@CaseID", caseID))
			con.Open()

			Dim dr As SqlClient.SqlDataReader = cm.ExecuteReader()

			Do While dr.Read
				Dim typeName As String = dr("FormLabel").ToString
				Dim node As New System.Windows.Forms.TreeNode(typeName)
                node.Tag = (New PTFolderProperties(PTFolderProperties.FolderTypes.FormFolder, institutionID, caseTypeID, caseID, CType(dr("FormTypeID"), Int16), 0, IsOpenCase, False, typeName, False, institutionInfo))
				parentNode.Nodes.Add(node)
			Loop
			dr.Close()
			cm.Dispose()

		Catch ex As Exception
			CSErrorHandler.Show(ex)
		Finally
			If con.State = ConnectionState.Open Then con.Close()
			con.Dispose()
		End Try

		'add a document folder node to the section
		Dim docFolder As New System.Windows.Forms.TreeNode(My.Resources.B034)
		docFolder.Tag = (New PTFolderProperties(PTFolderProperties.FolderTypes.DocFolder, institutionID, caseTypeID, caseID, 0, 0, IsOpenCase, False, My.Resources.B034, False, institutionInfo)).ToString
		parentNode.Nodes.Add(docFolder)

	End Sub

	' User control context menu
	Private Sub tvMedicalRecords_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvMedicalRecords.MouseUp
		Dim tvHTI As TreeViewHitTestInfo
		Dim ptFolder As PTFolderProperties
		Dim showContext As Boolean

		If e.Button = Windows.Forms.MouseButtons.Right Then
			tvHTI = tvMedicalRecords.HitTest(e.Location)
			If tvHTI.Node IsNot Nothing Then
				tvMedicalRecords.SelectedNode = tvHTI.Node

				If tvHTI.Node.Tag IsNot Nothing Then
					ptFolder = New PTFolderProperties(tvHTI.Node.Tag.ToString)

					' Every conditional item starts hidden, so visibility never carries over from
					' a node clicked earlier; New Case is always offered.
					mnuCloseCase.Visible = False
					mnuDeleteCase.Visible = False
					mnuImportDocuments.Visible = False
					mnuNewCase.Visible = True
					mnuReopenCase.Visible = False
					mnuCaseProperties.Visible = False
					mnuGrantAccess.Visible = False
					mnuTransferCase.Visible = False
					ToolStripSeparator3.Visible = False

					Select Case ptFolder.ItemType
						Case PTFolderProperties.FolderTypes.PtCase '= case node is selected
							showContext = False
							' User type 255 may act on any case; every other user type only on
							' cases at its home institution.
							Select Case g_UserInfo.UserType
								Case 255
									showContext = True
								Case Else
									showContext = ptFolder.InstitutionID = g_HomeInstitutionID
							End Select
							mnuDeleteCase.Visible = showContext

							' An open case offers Close, and a closed case offers Reopen.
							If ptFolder.IsOpenCase Then
								mnuCloseCase.Visible = True
							Else
								mnuReopenCase.Visible = True
							End If
						Case PTFolderProperties.FolderTypes.DocFolder
							' Import is offered only on document folders of open cases, under the
							' same institution rule.
							If ptFolder.IsOpenCase Then
								showContext = False
								Select Case g_UserInfo.UserType
									Case 255
										showContext = True
									Case Else
										showContext = ptFolder.InstitutionID = g_HomeInstitutionID
								End Select
                                mnuImportDocuments.Visible = showContext
							End If
					End Select

                    ' Any node that belongs to a case (case, form folder or document folder)
                    ' offers properties, access granting and transfer; properties also need a user
                    ' type above zero.
                    If ptFolder.CaseID > 0 Then
                        mnuCaseProperties.Visible = (g_UserInfo.UserType > 0)
                        mnuGrantAccess.Visible = True
                        mnuTransferCase.Visible = True
                        ToolStripSeparator3.Visible = True
                    End If
				End If
			End If
			' The menu is shown even when no node was hit. In that case the item visibilities stay
			' as they were last set.
			ContextMenuStrip1.Show(tvMedicalRecords, e.Location)
		End If
	End Sub

	Private Sub mnuRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
		RedrawPage()
	End Sub

	''' <summary>
	''' Open selects the root, which sets SelectedItem from it; this step then clears it and raises
	''' AfterSelect again, so listeners end up with an empty selection.
	''' </summary>
	Private Sub RedrawPage()
		Open()
		SelectedItem = ""
		RaiseEvent AfterSelect(Me, New EventArgs)
	End Sub

	Private Sub mnuNewCase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewCase.Click
		AddNewCase()
	End Sub

	Private Sub mnuCloseCase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseCase.Click
		If tvMedicalRecords.SelectedNode IsNot Nothing Then
			If tvMedicalRecords.SelectedNode.Tag IsNot Nothing Then
				If CloseCase(tvMedicalRecords.SelectedNode.Tag.ToString) Then
					RedrawPage()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Closes the case named by a case-node tag and then rebuilds the tree. A tag for any other
	''' node type only shows a warning.
	''' </summary>
	Private Function CloseCase(ByVal nodeTag As String) As Boolean
		Dim ptFolder As PTFolderProperties

		If nodeTag.Length > 0 Then
			ptFolder = New PTFolderProperties(nodeTag)
			If ptFolder.ItemType = PTFolderProperties.FolderTypes.PtCase Then
				Try
					Me.Cursor = Cursors.WaitCursor
					If PTCase.CloseACase(ptFolder.CaseID, g_ConnectionString) Then 'case is successfully closed
						RedrawPage()
					End If
				Catch ex As Exception
					CSErrorHandler.Show(ex)
				Finally
					Me.Cursor = Cursors.Default
				End Try
			Else
                MsgBox(My.Resources.B035, MsgBoxStyle.Exclamation)
			End If
		End If
	End Function

	Private Sub mnuDeleteCase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteCase.Click
		If tvMedicalRecords.SelectedNode IsNot Nothing Then
			If tvMedicalRecords.SelectedNode.Tag IsNot Nothing Then
				DeleteAPTCase(tvMedicalRecords.SelectedNode.Tag.ToString)
			End If
		End If
	End Sub

	Private Sub mnuImportDocuments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportDocuments.Click
		If tvMedicalRecords.SelectedNode IsNot Nothing Then
			If tvMedicalRecords.SelectedNode.Tag IsNot Nothing Then
				RaiseEvent ImportDocument(Me, e)
			End If
		End If
	End Sub

	Private Sub mnuReopenCase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReopenCase.Click
		If tvMedicalRecords.SelectedNode IsNot Nothing Then
			If tvMedicalRecords.SelectedNode.Tag IsNot Nothing Then
				If ReopenPTCase(tvMedicalRecords.SelectedNode.Tag.ToString) Then
					RedrawPage()
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Parses a node tag and passes its case ID to the integer overload; a non-case node only shows
	''' a warning, and a case ID of zero or less does nothing.
	''' </summary>
	Private Sub DeleteAPTCase(ByVal nodeTag As String)
		Dim ptFolder As PTFolderProperties

		If nodeTag.Length > 0 Then
			ptFolder = New PTFolderProperties(nodeTag)
			If ptFolder.ItemType = PTFolderProperties.FolderTypes.PtCase Then
				If ptFolder.CaseID > 0 Then DeleteAPTCase(ptFolder.CaseID)
			Else
				MsgBox(My.Resources.B036, MsgBoxStyle.Exclamation)
			End If
		End If
	End Sub

    ''' <summary>
    ''' Deletes the case only after the user answers Yes, then rebuilds the tree. Errors are shown
    ''' to the user, and the wait cursor is always reset.
    ''' </summary>
    Private Sub DeleteAPTCase(ByVal caseID As Integer)
        If MessageBox.Show(My.Resources.B037, "Delete Study", _
          MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Cursor = Cursors.WaitCursor
                Dim ptCase As New PTCase
                ptCase.DeleteCase(caseID, g_ConnectionString)
                RedrawPage()
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the reopen dialog for a closed case and returns True only when the dialog ends with
    ''' OK. The caller then redraws; an open case or an empty tag returns False.
    ''' </summary>
    Public Function ReopenPTCase(ByVal nodeTag As String) As Boolean
        Dim ptFolder As PTFolderProperties
        Dim reopenDialog As ReopenCaseDialog = Nothing

        If nodeTag.Length > 0 Then
            ptFolder = New PTFolderProperties(nodeTag)
            If ptFolder.IsOpenCase = False Then 'case is a closed case
                Try
                    reopenDialog = New ReopenCaseDialog
                    reopenDialog.InstitutionID = ptFolder.InstitutionID
                    reopenDialog.CaseID = ptFolder.CaseID
                    reopenDialog.UserID = g_UserID
                    reopenDialog.UserName = g_UserInfo.UserName

                    If reopenDialog.ShowDialog = DialogResult.OK Then
                        Return True
                    End If
                Catch ex As Exception
                    CSErrorHandler.Show(ex)
                Finally
                    If reopenDialog IsNot Nothing Then reopenDialog.Dispose()
                End Try

            End If
        End If
    End Function

    ''' <summary>
    ''' The menu item can be visible for any user type above zero, but the dialog opens only for
    ''' user type 3 or higher.
    ''' </summary>
    Private Sub mnuCaseProperties_Click(sender As Object, e As EventArgs) Handles mnuCaseProperties.Click
        If tvMedicalRecords.SelectedNode IsNot Nothing Then
            If tvMedicalRecords.SelectedNode.Tag IsNot Nothing Then
                Dim ptFolder As New PTFolderProperties(tvMedicalRecords.SelectedNode.Tag.ToString)
                If ptFolder.CaseID > 0 Then
                    Try
                        If g_UserInfo.UserType >= 3 Then
                            Dim ISIcaseDialog As New PtCaseDialog
                            ISIcaseDialog.CaseID = ptFolder.CaseID
                            ISIcaseDialog.ShowDialog()
                            ISIcaseDialog.Dispose()
                        End If
                    Catch ex As Exception
                        CSErrorHandler.Show(ex)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub mnuTransferCase_Click(sender As Object, e As EventArgs) Handles mnuTransferCase.Click
        ' Transfer acts only when the selected node is a StudyNode; any other node makes this
        ' click do nothing.
        If tvMedicalRecords.SelectedNode IsNot Nothing AndAlso TypeOf tvMedicalRecords.SelectedNode Is StudyNode Then
            Dim ptFolder As New PTFolderProperties(tvMedicalRecords.SelectedNode.Tag.ToString)
            Dim showContext As Boolean
            Select Case g_UserInfo.UserType
                Case 255
                    showContext = True
                Case Else
                    If ptFolder.InstitutionID = g_HomeInstitutionID Then showContext = True
            End Select

            If showContext Then
                Dim caseID As Integer = ptFolder.CaseID
                Dim targetInstitutionID As Integer = ptFolder.InstitutionID
                Dim transferDialog As New TransferCaseDialog
                transferDialog.PatientInfo = g_PatientInfo.ToXML
                transferDialog.CaseNode = tvMedicalRecords.SelectedNode
                ' The case is moved from its current institution to the one chosen in the dialog,
                ' and the tree is rebuilt only after OK.
                If transferDialog.ShowDialog = DialogResult.OK Then
                    Dim newTargetID As Integer = transferDialog.TransferTo
                    PTCase.TransferACase(caseID, targetInstitutionID, newTargetID, g_ConnectionString)
                    RedrawPage()
                End If
                transferDialog.Dispose()
            Else
                MsgBox(My.Resources.B038, MsgBoxStyle.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two checks apply: the same user-type-255-or-home-institution rule as the menu, then
    ''' VerifyGrantAccessPermission. Failing either shows the same message.
    ''' </summary>
    Private Sub mnuGrantAccess_Click(sender As Object, e As EventArgs) Handles mnuGrantAccess.Click
        If tvMedicalRecords.SelectedNode IsNot Nothing Then
            Dim ptFolder As New PTFolderProperties(tvMedicalRecords.SelectedNode.Tag.ToString)
            Dim showContext As Boolean
            Select Case g_UserInfo.UserType
                Case 255
                    showContext = True
                Case Else
                    If ptFolder.InstitutionID = g_HomeInstitutionID Then showContext = True
            End Select
            If showContext Then
                Dim caseID As Integer = ptFolder.CaseID
                Dim caseInstitution As Short = ptFolder.InstitutionID
                If VerifyGrantAccessPermission(caseID, caseInstitution) Then
                    Dim grantAccessForm As New GrantAccessDialog
                    grantAccessForm.PatientID = g_PatientInfo.PatientID
                    grantAccessForm.CaseID = caseID
                    grantAccessForm.UserID = g_UserID
                    grantAccessForm.UserName = g_UserInfo.UserName
                    grantAccessForm.CaseOwnerID = caseInstitution
                    grantAccessForm.ShowDialog()
                    grantAccessForm.Dispose()
                Else
                    MsgBox(My.Resources.B039, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(My.Resources.B039, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Data encoders, lab assistants and user type 255 always pass. Investigators pass only for
    ''' their home institution's cases, and monitors only for home-institution cases that
    ''' IsUserOwnedCase confirms. Every other case ends the function without a return value, so it
    ''' gives False.
    ''' </summary>
    Private Function VerifyGrantAccessPermission(caseID As Integer, caseInstitution As Short) As Boolean
        Select Case g_UserInfo.UserType
            Case UID.UserTypes.DataEncoder, UID.UserTypes.LabAssistant
                Return True
            Case UID.UserTypes.Investigator
                If g_HomeInstitutionID = caseInstitution Then Return True
            Case UID.UserTypes.Monitor
                If g_HomeInstitutionID = caseInstitution Then
                    Return IsUserOwnedCase(caseID)
                End If
            Case 255
                Return True
        End Select
    End Function

    ''' <summary>
    ''' True only when the stored procedure's first column in the first row is above zero; no row or
    ''' an error leaves the default False.
    ''' </summary>
    Private Function IsUserOwnedCase(caseID As Integer) As Boolean
        Dim cnPatient As SqlConnection = New SqlConnection(g_ConnectionString)
        Try
            Dim cmPatient As New SqlCommand("cssp_IsUserOwnedPtCase", cnPatient)
            cmPatient.CommandType = CommandType.StoredProcedure
            cmPatient.Parameters.Add("@CaseID", SqlDbType.Int, -1)
            cmPatient.Parameters("@CaseID").Value = caseID
            cmPatient.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", g_UserID))
            '  Call sp
            cnPatient.Open()
            Dim rdPatient As SqlClient.SqlDataReader = cmPatient.ExecuteReader
            If rdPatient.Read Then
                IsUserOwnedCase = CInt(rdPatient(0)) > 0
            End If
            rdPatient.Close()
            cmPatient.Dispose()

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        Finally
            If cnPatient.State = ConnectionState.Open Then cnPatient.Close()
        End Try
    End Function

    ''' <summary>
    ''' Ctrl with the mouse wheel scales the font by 10% per notch. For example, 10 grows to 11 and
    ''' then 12.1; from 8.5 a step down gives 7.65, which is under the floor, so the font stays 8.5.
    ''' </summary>
    Private Sub tvMedicalRecords_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvMedicalRecords.MouseWheel
        Dim myFont As System.Drawing.Font
        Dim newFontSize As Single

        If Control.ModifierKeys = Keys.Control Then
            myFont = tvMedicalRecords.Font 'get current font
            newFontSize = myFont.Size

            If e.Delta > 0 Then 'enlarge font size
                newFontSize = newFontSize * 1.1
            Else
                newFontSize = newFontSize * 0.9
            End If

            If newFontSize >= 8 And newFontSize <= 48 Then '48 is arbitrary as the max value; 8 is for viewability
                'set the form font
                Dim resizedFont As Font = New Font(myFont.Name, newFontSize, myFont.Style)
                ' The control and the tree share one new Font so both keep the same size.
                MyBase.Font = resizedFont

                'set the tree font
                tvMedicalRecords.Font = resizedFont
            End If
        End If
    End Sub

#End Region

End Class
