' Shows one category of the admin tree (persons, system users, a person group, institutions or
' study protocols) in a read-only grid. It routes open, add, delete and group-membership actions
' on the rows to dialogs and stored procedures. Open splits a category ID such as "C00" into a
' one-letter type and a sub-ID, then sets the icon, reloads the grid and shapes the context menu,
' and later handlers branch on those same fields. Each load keeps the fetched table in
' _dataSource, which the search box filters through DataViews, and header localization follows
' every rebinding. Deletes and add dialogs end by calling RefreshItems so the grid is reloaded
' from the database.
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports PtDataAdaptor
Imports FenraLix
Imports CSError

''' <summary>
''' Open must run before any menu or grid handler, because they all branch on _type, _id and _subid,
''' which Open sets.
''' </summary>
Friend Class ToolsList
    ''' <summary>
    ''' Width given to the last grid column by AutoResizeColumns. RefreshItems resets it to 64 and
    ''' raises it to 144 only for person-group lists.
    ''' </summary>
    Private _lastColumnWidth As Integer = 64

    ''' <summary>
    ''' Full category ID as passed to Open, e.g. "C02". It is compared against the CAT_ constants to
    ''' tell the root categories apart from other categories of the same type.
    ''' </summary>
    Private _id As String
    ''' <summary>
    ''' _type is the first character of _id and selects the kind of list. _subid is the rest, e.g.
    ''' "02" for "C02" or "1005" for a person group.
    ''' </summary>
    Private _type As String
    Private _subid As String

    ''' <summary>
    ''' Table from the latest load. The search handlers build their DataViews on it and rebind to it
    ''' when the filter is cleared.
    ''' </summary>
    Private _dataSource As DataTable
    Private _nameColumn As String = "Name"

    ''' <summary>
    ''' Category IDs for the root lists. Only these allow New, and C00 alone offers the system-user
    ''' and add-to-group menus.
    ''' </summary>
    Private Const CAT_PERSON As String = "C00"
    Private Const CAT_SYSTEM_USER As String = "C02"
    Private Const CAT_INSTITUTIONS As String = "E00"

    ''' <summary>
    ''' Category types, matched against the first character of the category ID.
    ''' </summary>
    Private Const TYPE_PERSON As String = "C"
    Private Const TYPE_INSTITUTION As String = "E"
    Private Const TYPE_STUDYPROTOCOL As String = "B"

    ''' <summary>
    ''' Starts empty, so the Add As submenu stays empty until a non-empty string is assigned.
    ''' </summary>
    Private _connectionString As String = ""

    ''' <summary>
    ''' Setting a non-empty value fills the Add As submenu with one entry per person group type;
    ''' each entry is tagged with its ID and wired to mnuAddPersonInGroup_Click. A Nothing value
    ''' keeps the stored string, but the fill still runs when that string is non-empty. In this
    ''' class the value is only handed to SystemUserDialog; the grid loads read
    ''' My.Settings.csConnectionString instead.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
        Set(value As String)
            If value IsNot Nothing Then
                _connectionString = value
            End If
            If _connectionString.Length > 0 Then
                Dim ptg As New PersonGroupTypes
                Dim pgTypes As List(Of ItemWithID) = ptg.GetPersonGroupTypes
                For Each pgType As ItemWithID In pgTypes
                    Dim tsmi As New ToolStripMenuItem(pgType.Name)
                    tsmi.Name = String.Format("PG{0}", pgType.ID)
                    ' The Tag, not the Name, is what the click handler reads back as the group ID.
                    tsmi.Tag = pgType.ID
                    AddHandler tsmi.Click, AddressOf Me.mnuAddPersonInGroup_Click
                    mnuAddAs.DropDownItems.Add(tsmi)
                Next
            End If

        End Set
    End Property


    ''' <summary>
    ''' Reloads only when the ID differs from the current one, so reopening the same category keeps
    ''' the grid, search text and menu as they are; tsmRefresh_Click blanks _id to force a reload.
    ''' An ID of one character or less clears the category and shows the C000 title, but the grid
    ''' keeps its current contents.
    ''' </summary>
    Public Sub Open(id As String, caption As String)
        If id.Length > 1 Then
            If id <> _id Then
                _id = id
                ' E.g. "C1005" gives type "C" and sub-ID "1005". The type picks the icon, loader
                ' and menu, and the sub-ID picks the list within it.
                _type = id.Substring(0, 1)
                _subid = id.Substring(1, id.Length - 1)
                lblTitle.Text = caption
                PopulateIcon()
                RefreshItems()
                SetupPopupMenu()
            End If
        Else
            _id = ""
            _type = ""
            _subid = ""
            lblTitle.Text = My.Resources.C000
        End If
    End Sub

    ''' <summary>
    ''' Starts with New and Delete enabled and Add As hidden, then narrows by category. Non-root
    ''' institution and person categories lose New, the person root "C00" shows Add As, and study
    ''' protocols lose Delete but keep New. The Add As System User item and its separator are
    ''' visible only in "C00".
    ''' </summary>
    Private Sub SetupPopupMenu()
        mnuNew.Enabled = True
        mnuDelete.Enabled = True
        mnuAddAs.Visible = False

        Select Case _type
            Case TYPE_INSTITUTION
                If _id <> CAT_INSTITUTIONS Then
                    mnuNew.Enabled = False
                End If
            Case TYPE_PERSON
                If _id <> CAT_PERSON Then
                    mnuNew.Enabled = False
                End If
                ' Under type C, sub-ID "00" is the same category as CAT_PERSON, so Add As appears
                ' only in the full person list.
                If _subid = "00" Then
                    mnuAddAs.Visible = True
                End If
            Case TYPE_STUDYPROTOCOL
                mnuDelete.Enabled = False
        End Select

        ToolStripSeparator1.Visible = False
        If _id = CAT_PERSON Then
            mnuAddAsSystemUser.Visible = True
            ToolStripSeparator1.Visible = True
        Else
            mnuAddAsSystemUser.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Study protocols and any unrecognized type fall back to the tools image.
    ''' </summary>
    Private Sub PopulateIcon()
        Select Case _type
            Case TYPE_PERSON
                picIcon.Image = My.Resources.personnel
            Case TYPE_INSTITUTION
                picIcon.Image = My.Resources.hospital
            Case Else
                picIcon.Image = My.Resources.system_tools
        End Select
    End Sub

    ''' <summary>
    ''' Hides and strips the grid before loading. Each loader makes it visible again only on
    ''' success, so a failed query leaves the grid hidden after the error is shown. When the box
    ''' held text, clearing txtSearch fires TextChanged, which briefly rebinds to the previous table
    ''' before the new load replaces it.
    ''' </summary>
    Public Sub RefreshItems()
        dgvItems.Visible = False
        dgvItems.Columns.Clear()
        txtSearch.Text = ""

        _lastColumnWidth = 64
        Select Case _type
            Case TYPE_PERSON
                ' Person sub-IDs below 1000 are fixed lists. Values of 1000 and above encode a
                ' person group as 1000 plus its ID. Val("02") is 2, so "C02" goes to
                ' PopulatePersonList.
                If Val(_subid) < 1000 Then
                    PopulatePersonList()
                Else
                    _lastColumnWidth = 144
                    PopulatePersonInGroup()

                End If
            Case TYPE_INSTITUTION
                PopulateInstitutions()

            Case TYPE_STUDYPROTOCOL
                PopulateStudyProtocols()
        End Select
    End Sub

    ''' <summary>
    ''' Only "00" and "02" have loaders. Any other sub-ID below 1000 unbinds the grid, which stays
    ''' hidden.
    ''' </summary>
    Private Sub PopulatePersonList()
        Select Case _subid
            Case "00"
                PopulatePersons()
            Case "02"
                PopulateSystemUsers()
            Case Else
                dgvItems.DataSource = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Sizes columns with the grid's own content-based DataGridView.AutoResizeColumns, not with
    ''' this class's fixed-width layout.
    ''' </summary>
    Private Sub PopulateSystemUsers()
        ' Each loader opens its own connection from My.Settings.csConnectionString and disposes it
        ' when the outer Using block ends.
        Using conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try
                Using cmd As New System.Data.SqlClient.SqlCommand("cssp_GetSystemUserList", conn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Using sqlDA As New SqlDataAdapter(cmd)

                        Using ds As New DataSet
                            conn.Open()
                            sqlDA.Fill(ds)
                            ' The table stays usable after the DataSet's Using block ends, because
                            ' _dataSource and the grid still reference it.
                            _dataSource = ds.Tables(0)
                            dgvItems.DataSource = _dataSource
                            dgvItems.ReadOnly = True
                        End Using
                    End Using
                    LocalizeDataGrid()
                    dgvItems.AutoResizeColumns()
                    dgvItems.Visible = True

                End Using
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                ' Closes the connection here only if it is still open, e.g. after Fill threw; the
                ' Using block disposes it afterwards either way.
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Same pattern as PopulateSystemUsers, but columns are laid out by this class's
    ''' AutoResizeColumns, so the name column fills the remaining width.
    ''' </summary>
    Private Sub PopulatePersons()
        Using conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try
                Using cmd As New System.Data.SqlClient.SqlCommand("cssp_GetPersonList", conn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Using sqlDA As New SqlDataAdapter(cmd)

                        Using ds As New DataSet
                            conn.Open()
                            sqlDA.Fill(ds)
                            _dataSource = ds.Tables(0)
                            dgvItems.DataSource = _dataSource
                            dgvItems.ReadOnly = True
                        End Using
                    End Using
                    LocalizeDataGrid()
                    AutoResizeColumns()
                    dgvItems.Visible = True
                End Using
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End Using
    End Sub

    Private Sub PopulatePersonInGroup()
        ' The group ID is the sub-ID minus 1000, e.g. "1005" gives 5. It is sent as a SmallInt, so
        ' it must fit in -32768 to 32767.
        Dim groupID As Integer = CInt(_subid) - 1000

        Using conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try
                Using cmd As New System.Data.SqlClient.SqlCommand("cssp_GetGroupPersonList", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    With cmd
                        .Parameters.Add("@GroupID", SqlDbType.SmallInt)
                        .Parameters("@GroupID").Value = groupID

                        Using sqlDA As New SqlDataAdapter(cmd)

                            Using ds As New DataSet
                                conn.Open()
                                sqlDA.Fill(ds)
                                _dataSource = ds.Tables(0)
                                dgvItems.DataSource = _dataSource
                                dgvItems.ReadOnly = True
                            End Using
                        End Using
                    End With
                End Using
                LocalizeDataGrid()
                ' Like the system user list, group members are sized to content by the grid
                ' itself.
                dgvItems.AutoResizeColumns()
                dgvItems.Visible = True
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Localizes headers inside the DataSet block, before the fixed-width layout runs. The person
    ''' loaders localize after that block.
    ''' </summary>
    Private Sub PopulateInstitutions()
        Using conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try

                Using cmd As New System.Data.SqlClient.SqlCommand("cssp_GetInstitutionList", conn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Using sqlDA As New SqlDataAdapter(cmd)

                        Using ds As New DataSet
                            conn.Open()
                            sqlDA.Fill(ds)
                            _dataSource = ds.Tables(0)
                            dgvItems.DataSource = _dataSource
                            LocalizeDataGrid()
                            dgvItems.ReadOnly = True
                        End Using
                    End Using
                    AutoResizeColumns()
                    dgvItems.Visible = True
                End Using


            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Loads study protocols with usp_GetStudyProtocols. SetupPopupMenu keeps Delete disabled for
    ''' this list.
    ''' </summary>
    Private Sub PopulateStudyProtocols()
        Using conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try

                Using cmd As New System.Data.SqlClient.SqlCommand("usp_GetStudyProtocols", conn)
                    cmd.CommandType = CommandType.StoredProcedure

                    Using sqlDA As New SqlDataAdapter(cmd)

                        Using ds As New DataSet
                            conn.Open()
                            sqlDA.Fill(ds)
                            _dataSource = ds.Tables(0)
                            dgvItems.DataSource = _dataSource
                            LocalizeDataGrid()
                            dgvItems.ReadOnly = True
                        End Using
                    End Using
                    AutoResizeColumns()
                    dgvItems.Visible = True
                End Using


            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Fixed-width layout. Column 0 gets 64 pixels, each middle column from index 2 gets 64, and
    ''' the last gets _lastColumnWidth. Column 1 gets what remains of the client width after the
    ''' scrollbar, a fixed 66 pixels, visible row headers and those columns, never below 48. E.g.
    ''' client width 600, scrollbar 17, row headers 41, four columns and _lastColumnWidth 64:
    ''' 600-17-66-41 = 476, then minus 64 for column 2 and 64 for column 3 leaves 348 for column 1.
    ''' </summary>
    Private Sub AutoResizeColumns()

        If dgvItems.Columns.Count > 0 Then
            Dim totalWidth As Integer = dgvItems.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 66
            If dgvItems.RowHeadersVisible Then
                totalWidth -= dgvItems.RowHeadersWidth
            End If

            ' Column 0's 64 pixels are not subtracted from totalWidth; only columns from index 2
            ' on are.
            dgvItems.Columns.Item(0).Width = 64
            If dgvItems.Columns.Count > 2 Then
                ' With exactly two columns this loop is skipped, and column 1 takes the whole
                ' remainder.
                For index As Integer = 2 To dgvItems.Columns.Count - 1
                    If index = dgvItems.Columns.Count - 1 Then
                        dgvItems.Columns.Item(index).Width = _lastColumnWidth
                        totalWidth -= _lastColumnWidth
                    Else
                        dgvItems.Columns.Item(index).Width = 64
                        totalWidth -= 64
                    End If
                Next
            End If
            ' The 48-pixel floor applies when the fixed columns already use up the available
            ' width.
            If totalWidth > 48 Then
                dgvItems.Columns.Item(1).Width = totalWidth
            Else
                dgvItems.Columns.Item(1).Width = 48
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter runs the exact searches that typing alone does not. A numeric text filters the ID
    ''' column for that value, and text starting with "#" keeps names ending with the rest, e.g.
    ''' "#son" keeps names ending in "son". Any other text is left to TextChanged's prefix filter,
    ''' so Enter does nothing for it.
    ''' </summary>
    Private Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearch.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Dim searchString As String = txtSearch.Text.Trim
            ' Texts shorter than two characters are ignored, so a lone "#" or a single digit never
            ' filters.
            If searchString.Length > 1 Then
                Dim dv As DataView = New DataView(_dataSource)
                If IsNumeric(searchString) Then
                    ' Only text that IsNumeric accepts reaches here, and it goes into the filter
                    ' without escaping; "42" becomes "ID =42".
                    dv.RowFilter = String.Format("ID ={0}", searchString)
                ElseIf searchString.StartsWith("#") Then
                    ' Brackets, asterisks and percent signs are wrapped in brackets so the
                    ' DataView LIKE treats them literally, and single quotes are doubled to stay
                    ' inside the string literal. E.g. "#50%" filters on Name Like '%50[%]'.
                    dv.RowFilter = String.Format("Name Like '%{0}'", Regex.Replace(searchString.Substring(1), "[\[\]*%]", "[$0]").Replace("'", "''"))
                Else
                    Exit Sub
                End If
                dgvItems.DataSource = dv
                LocalizeDataGrid()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Filters on every edit. Two or more characters that are neither numeric nor start with "#"
    ''' keep names beginning with the text, e.g. "Li" gives Name Like 'Li%'. Anything else,
    ''' including a numeric or "#" search before Enter is pressed, rebinds the full table, so the
    ''' next keystroke undoes an Enter filter.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        Dim searchString As String = txtSearch.Text.Trim
        If searchString.Length > 1 And Not IsNumeric(searchString) And Not searchString.StartsWith("#") Then
            Dim dv As DataView = New DataView(_dataSource)
            dv.RowFilter = String.Format("Name Like '{0}%'", Regex.Replace(searchString, "[\[\]*%]", "[$0]").Replace("'", "''"))
            dgvItems.DataSource = dv
        Else
            dgvItems.DataSource = _dataSource
        End If

        ' Runs after each rebinding so that any columns the grid generates again get translated
        ' headers.
        LocalizeDataGrid()
    End Sub

    ''' <summary>
    ''' Ignores header clicks, whose row index is -1, and opens the editor that matches the
    ''' category. Persons are edited by the clicked row index. The other categories read the ID
    ''' through GetCurrentRowItems from the grid's current row, not from e.RowIndex.
    ''' </summary>
    Private Sub dgvItems_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvItems.CellDoubleClick
        If e.RowIndex >= 0 Then
            Select Case _type
                Case TYPE_PERSON
                    Select Case _subid
                        ' Sub-ID "02" edits system users. Every other person sub-ID, including
                        ' group lists at 1000 and above, edits a group membership.
                        Case "00", "04"
                            EditPerson(e.RowIndex)
                        Case "02"
                            Dim userID As Integer = -2
                            Dim userName As String = ""
                            GetCurrentRowItems(userID, userName)
                            If userID > 0 Then
                                EditSystemUser(userID, userName)
                            End If
                        Case Else
                            Dim personID As Integer = -2
                            Dim personName As String = ""
                            GetCurrentRowItems(personID, personName)
                            If personID > 0 Then
                                EditGroupPerson(personID, personName)
                            End If
                    End Select
                Case TYPE_INSTITUTION
                    ' Only the root institution list opens the institution dialog; other
                    ' institution sub-IDs do nothing.
                    Select Case _subid
                        Case "00"
                            Dim institutionID As Integer = -2
                            Dim institutionName As String = ""
                            GetCurrentRowItems(institutionID, institutionName)
                            If institutionID > 0 Then
                                ' CShort throws an overflow for IDs above 32767.
                                EditInstitution(CShort(institutionID))
                            End If
                    End Select

                Case TYPE_STUDYPROTOCOL
                    Dim studyProtocolID As Integer = -1
                    Dim name As String = ""
                    GetCurrentRowItems(studyProtocolID, name)
                    If studyProtocolID > 0 Then
                        EditStudyProtocol(studyProtocolID)
                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Reads the person ID from column 0 of the given row. The dialog result is ignored, and the
    ''' grid is not reloaded afterwards.
    ''' </summary>
    Private Sub EditPerson(index As Integer)
        If index >= 0 Then
            Dim personID As Integer = CInt(dgvItems.Item(0, index).Value.ToString)
            If personID > 0 Then
                Using dlg As New PersonDialog

                    dlg.PersonID = personID
                    dlg.ShowDialog()
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' User ID 1 can be edited only when My.Settings.UserID is also 1; anyone else gets the C100
    ''' warning. Otherwise the dialog receives the current user's type, institutions and ID from
    ''' settings, plus this control's ConnectionString.
    ''' </summary>
    Private Sub EditSystemUser(userID As Integer, userFullName As String)
        If userID = 1 And My.Settings.UserID <> 1 Then
            MsgBox(My.Resources.C100, MsgBoxStyle.Exclamation)
        Else
            Using dlg As New SystemUserDialog
                dlg.UserID = userID
                dlg.UserFullName = userFullName
                ' The stored UserType setting is cast to UID.UserTypes without checking that it is
                ' a defined member.
                dlg.UserType = CType(My.Settings.UserType, UID.UserTypes)
                dlg.HomeInstitutionID = My.Settings.HomeInstitutionID
                dlg.CurrentUserID = My.Settings.UserID
                dlg.InstitutionID = My.Settings.InstitutionID
                dlg.ConnectionString = ConnectionString
                dlg.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub EditInstitution(institutionID As Short)
        Using dlg As New InstitutionDialog
            dlg.InstitutionID = institutionID
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub EditStudyProtocol(StudyProtocolID As Integer)
        Using dlg As New StudyProtocolDialog

            dlg.StudyProtocolID = StudyProtocolID
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub mnuNew_Click(sender As Object, e As EventArgs) Handles mnuNew.Click
        AddNew()
    End Sub

    ''' <summary>
    ''' Adds only in the root lists "E00" and "C00". For study protocols it opens the editor with ID
    ''' -1, and unlike the institution and person adds, the grid is not reloaded afterwards.
    ''' </summary>
    Public Sub AddNew()
        Select Case _type
            Case TYPE_INSTITUTION
                If _id = CAT_INSTITUTIONS Then
                    AddInstitution()
                End If
            Case TYPE_PERSON
                If _id = CAT_PERSON Then
                    AddPerson()
                End If
            Case TYPE_STUDYPROTOCOL
                EditStudyProtocol(-1)
        End Select
    End Sub

    Private Sub AddPerson()
        Using dlg As New PersonDialog
            ' -1 is the ID this class passes for a new person. The list reloads only when the
            ' dialog returns OK.
            dlg.PersonID = -1

            If dlg.ShowDialog() = DialogResult.OK Then
                RefreshItems()
            End If
        End Using
    End Sub
    Private Sub AddInstitution()
        Using dlg As New InstitutionDialog
            dlg.InstitutionID = -1

            If dlg.ShowDialog() = DialogResult.OK Then
                RefreshItems()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows the context menu at the pointer on right-button release. The menu actions then work on
    ''' the grid's current row, read by GetCurrentRowItems.
    ''' </summary>
    Private Sub dgvItems_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvItems.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip1.Show(dgvItems, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Same routing as a double-click, but keyed on the full category ID. Institutions open only in
    ''' "E00", persons in "C00" by row index, system users in "C02", and every other person category
    ''' opens as a group membership.
    ''' </summary>
    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click
        Select Case _type
            Case TYPE_INSTITUTION
                If _id = CAT_INSTITUTIONS Then
                    Dim institutionID As Integer = -2
                    Dim institutionName As String = ""
                    GetCurrentRowItems(institutionID, institutionName)
                    If institutionID > 0 Then
                        EditInstitution(CShort(institutionID))
                    End If
                End If
            Case TYPE_PERSON

                ' Read once here for both the system-user and group branches. The "C00" branch
                ' ignores it and uses the row index instead.
                Dim userID As Integer = -2
                Dim userName As String = ""
                GetCurrentRowItems(userID, userName)

                Select Case _id
                    Case CAT_PERSON

                        Dim index As Integer = If(dgvItems.CurrentRow Is Nothing, -1, dgvItems.CurrentRow.Index)
                        If index >= 0 Then
                            EditPerson(index)
                        End If
                    Case CAT_SYSTEM_USER
                        ' A missing current row yields -1 and is skipped. Unlike the double-click
                        ' path, an ID of 0 still opens the dialog.
                        If userID >= 0 Then
                            EditSystemUser(userID, userName)
                        End If
                    Case Else
                        If userID > 0 Then
                            EditGroupPerson(userID, userName)
                        End If

                End Select

            Case TYPE_STUDYPROTOCOL
                Dim studyProtocolID As Integer = GetActiveRowID()
                If studyProtocolID > 0 Then
                    EditStudyProtocol(studyProtocolID)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Returns the current row's column-0 value as an integer, or -1 when there is no current row.
    ''' An empty or non-numeric cell makes CInt throw.
    ''' </summary>
    Private Function GetActiveRowID() As Integer
        Dim index As Integer = If(dgvItems.CurrentRow Is Nothing, -1, dgvItems.CurrentRow.Index)
        If index >= 0 Then
            Return CInt(dgvItems.Item(0, index).Value.ToString)
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Returns, through ByRef, the current row's ID from column 0 and its name from column 1, so
    ''' every list must keep that column order. With no current row it sets -1 and an empty name,
    ''' which the callers' positive-ID checks then reject.
    ''' </summary>
    Private Sub GetCurrentRowItems(ByRef id As Integer, ByRef name As String)

        Dim index As Integer = If(dgvItems.CurrentRow Is Nothing, -1, dgvItems.CurrentRow.Index)
        If index >= 0 Then
            id = CInt(dgvItems.Item(0, index).Value.ToString)
            name = dgvItems.Item(1, index).Value.ToString
        Else
            id = -1
            name = ""
        End If
    End Sub

    ''' <summary>
    ''' Passes the selected row's ID and name as the user ID and name. The same check on ID 1
    ''' applies as in any system-user edit.
    ''' </summary>
    Private Sub mnuAddAsSystemUser_Click(sender As Object, e As EventArgs) Handles mnuAddAsSystemUser.Click
        Dim userID As Integer = -2
        Dim userName As String = ""
        GetCurrentRowItems(userID, userName)
        If userID > 0 Then
            EditSystemUser(userID, userName)
        End If
    End Sub

    ''' <summary>
    ''' Wired to the Delete menu. It acts only while the grid is visible and has a current row, so
    ''' nothing happens after a failed load or on an empty list. Every delete path asks for
    ''' confirmation before it calls the database.
    ''' </summary>
    Public Sub DeleteItem(sender As Object, e As EventArgs) Handles mnuDelete.Click
        If dgvItems.Visible Then
            If dgvItems.CurrentRow IsNot Nothing AndAlso dgvItems.CurrentRow.Index >= 0 Then

                Select Case _type
                    Case TYPE_INSTITUTION
                        Dim institutionID As Integer = -2
                        Dim institutionName As String = ""
                        GetCurrentRowItems(institutionID, institutionName)
                        Select Case _id
                            ' Only the root institution list deletes; other institution categories
                            ' show the C102 notice.
                            Case CAT_INSTITUTIONS
                                If institutionID > 0 Then
                                    DeleteInstitution(institutionID, institutionName)
                                End If
                            Case Else
                                MsgBox(My.Resources.C102, MsgBoxStyle.Information)
                        End Select
                    Case TYPE_PERSON
                        Dim userID As Integer = -2
                        Dim userName As String = ""
                        GetCurrentRowItems(userID, userName)
                        Select Case _id
                            Case CAT_SYSTEM_USER
                                ' User ID 1 is never deleted and triggers the C101 warning. IDs of
                                ' 0 or less are ignored silently.
                                If userID = 1 Then
                                    MsgBox(My.Resources.C101, MsgBoxStyle.Exclamation)
                                ElseIf userID > 1 Then
                                    DeleteSystemUser(userID, userName)
                                End If

                            Case Else
                                ' Sub-ID "00" deletes the person record. Every other person
                                ' category except "C02" is handled as a group, with the sub-ID
                                ' minus 1000 as its group ID.
                                If _subid = "00" Then
                                    Dim personID As Integer
                                    Dim personName As String = ""
                                    GetCurrentRowItems(personID, personName)
                                    If MessageBox.Show($"Do you really want to delete ""{personName}"" from database?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                        DeleteAPerson(personID)
                                    End If
                                Else

                                    Dim groupID As Integer = CInt(_subid) - 1000
                                    Dim personID As Integer
                                    Dim personName As String = ""
                                    GetCurrentRowItems(personID, personName)
                                    ' Rows with IDs of 0 or less are never removed from a
                                    ' group, and no message says so.
                                    If personID > 0 Then
                                        If MessageBox.Show($"Do you really want to remove ""{personName}"" from the current person group?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                            DeletePersonGroupItem(groupID, personID)

                                        End If
                                    End If
                                End If
                        End Select

                    ' Study protocols and any other type show the C102 notice.
                    Case Else
                        MsgBox(My.Resources.C102, MsgBoxStyle.Information)
                End Select
            End If

        End If

    End Sub

    ''' <summary>
    ''' After confirmation, sends the target user together with the current user's ID and home
    ''' institution to cssp_DeleteSystemUser. The reload sits outside the Try, so the list is
    ''' reloaded even when the delete failed and the error was shown.
    ''' </summary>
    Private Sub DeleteSystemUser(userID As Integer, userName As String)
        If MessageBox.Show($"Do you really want to delete ""{userName}"" from system user list?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try
                Dim cmd As New SqlCommand("cssp_DeleteSystemUser", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@UserID", userID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
                conn.Open()
                cmd.ExecuteNonQuery()

                cmd.Dispose()

            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                If conn.State = System.Data.ConnectionState.Open Then
                    conn.Close()
                End If
            End Try

            RefreshItems()
        End If

    End Sub

    Private Sub DeleteInstitution(institutionID As Integer, institutionName As String)
        ' Repeats the positive-ID check DeleteItem already made. As in DeleteSystemUser, the list
        ' is reloaded whether or not the procedure succeeded.
        If institutionID > 0 Then
            If MessageBox.Show($"Do you really want to delete ""{institutionName}"" from institution list?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
                Try
                    Dim cmd As New SqlCommand("cssp_DeleteInstitution", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@InstitutionID", institutionID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
                    conn.Open()
                    cmd.ExecuteNonQuery()

                    cmd.Dispose()

                Catch ex As Exception
                    CSErrorHandler.Show(ex)

                Finally
                    If conn.State = System.Data.ConnectionState.Open Then
                        conn.Close()
                    End If

                End Try

                RefreshItems()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the membership with cssp_DeletePersonInGroupByID. Here the reload is inside the Try,
    ''' so a failed removal leaves the grid as it was.
    ''' </summary>
    Private Sub DeletePersonGroupItem(groupID As Integer, personID As Integer)
        Dim conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlCommand("cssp_DeletePersonInGroupByID", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PersonGroupID", groupID))
            cmd.Parameters.Add(New SqlParameter("@PersonID", personID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
            conn.Open()
            cmd.ExecuteNonQuery()

            cmd.Dispose()

            RefreshItems()
        Catch ex As Exception
            CSErrorHandler.Show(ex)

        Finally
            If conn.State = System.Data.ConnectionState.Open Then
                conn.Close()
            End If

        End Try

    End Sub

    Private Sub DeleteAPerson(personID As Integer)
        Dim conn As New System.Data.SqlClient.SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlCommand("cssp_DeletePerson", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PersonID", personID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
            ' A ReturnValue parameter is filled only once ExecuteNonQuery completes, which is why
            ' @RC is read after the call.
            cmd.Parameters.Add("@RC", SqlDbType.TinyInt).Direction = ParameterDirection.ReturnValue

            conn.Open()
            cmd.ExecuteNonQuery()
            Dim returnCode As Integer = CInt(cmd.Parameters("@RC").Value)
            If returnCode = 0 Then
                MsgBox("There are event logs associated with this person. You can not delete this person. The person will disabled instead.", MsgBoxStyle.Exclamation)
            End If
            cmd.Dispose()

            RefreshItems()
        Catch ex As Exception
            CSErrorHandler.Show(ex)

        Finally
            If conn.State = System.Data.ConnectionState.Open Then
                conn.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Handles both the Add As item and each group item added in the ConnectionString setter. It
    ''' proceeds only when the sender has a Tag, which the setter gives each group item as its group
    ''' ID. The dialog gets the current row's person ID and name, plus the group's ID and menu text.
    ''' </summary>
    Private Sub mnuAddPersonInGroup_Click(sender As Object, e As EventArgs) Handles mnuAddAs.Click
        Dim index As Integer = If(dgvItems.CurrentRow Is Nothing, -1, dgvItems.CurrentRow.Index)
        If index >= 0 AndAlso CType(sender, ToolStripMenuItem).Tag IsNot Nothing Then
            Dim personID As Integer = CInt(dgvItems.Item(0, index).Value.ToString)
            Dim personGroupID As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
            Using dlg As New GroupPersonDialog
                dlg.PersonID = personID
                dlg.PersonGroupID = CInt(CType(sender, ToolStripMenuItem).Tag)
                dlg.PersonName = dgvItems.Item(1, index).Value.ToString
                dlg.GroupName = CType(sender, ToolStripMenuItem).Text
                dlg.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' The group ID comes from the current category as the sub-ID minus 1000.
    ''' </summary>
    Private Sub EditGroupPerson(id As Integer, triageName As String)
        If id > 0 Then
            Using dlg As New GroupPersonDialog
                dlg.PersonID = id
                dlg.PersonGroupID = CInt(_subid) - 1000
                dlg.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Blanks _id first so Open sees a different ID and reloads the grid, icon and menu for the
    ''' same category and title.
    ''' </summary>
    Private Sub tsmRefresh_Click(sender As Object, e As EventArgs) Handles tsmRefresh.Click
        Dim id As String = _id
        _id = ""
        Open(id, lblTitle.Text)

    End Sub

    ''' <summary>
    ''' Translates known column headers only when the current culture name is exactly "zh-Hans",
    ''' ignoring case. Names such as "zh-CN" leave the database column names as headers. Headers
    ''' that are already translated match no case, so repeated calls change nothing.
    ''' </summary>
    Private Sub LocalizeDataGrid()
        If String.Compare(Threading.Thread.CurrentThread.CurrentCulture.Name, "zh-Hans", True) = 0 Then
            For index As Integer = 0 To dgvItems.ColumnCount - 1
                Select Case dgvItems.Columns.Item(index).HeaderText
                    Case "Name"
                        dgvItems.Columns.Item(index).HeaderText = "名称"
                    ' Both status column names map to the same header text.
                    Case "RowIsActive"
                        dgvItems.Columns.Item(index).HeaderText = "记录状态"
                    Case "RowStatus"
                        dgvItems.Columns.Item(index).HeaderText = "记录状态"
                    Case "InstitutionAbbrev"
                        dgvItems.Columns.Item(index).HeaderText = "单位简称"
                    Case "Phone"
                        dgvItems.Columns.Item(index).HeaderText = "电话"
                    Case "EMail"
                        dgvItems.Columns.Item(index).HeaderText = "电邮"
                    Case "InstitutionName"
                        dgvItems.Columns.Item(index).HeaderText = "医院/单位"
                    Case "Code"
                        dgvItems.Columns.Item(index).HeaderText = "编码"
                    Case "StudyCode"
                        dgvItems.Columns.Item(index).HeaderText = "研究代码"
                End Select

            Next
        End If
    End Sub

End Class
