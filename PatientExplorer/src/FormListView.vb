' Shows the contents of one patient-explorer folder in a list view and lets the user open, import,
' delete, rename, unlock and inspect the items in it. Open stores a pipe-separated parameter
' string, and RefreshListView rebuilds the list from it. The first segment describes the folder
' itself and becomes _folderProperty; the rest become child folder rows. ParseFolderProperty then
' picks the column layout and loads forms or documents from the database for that folder type.
' Rows built by the loaders carry a PTFolderProperties in their Tag, which the mouse, keyboard and
' menu handlers read to decide what to do, and most data-changing actions end by calling
' RefreshListView.
Imports System.Data.SqlClient
Imports System.IO
Imports PtDataAdaptor

Friend Class FormListView
    ''' <summary>
    ''' Raised when a row whose type is not single form, document, lab data form or unknown is
    ''' opened. It carries the current folder's string and the opened row's string so the host can
    ''' navigate into it.
    ''' </summary>
    Public Event FolderDoubleClick As EventHandler(Of ItemOpenEventArgs)
    ''' <summary>
    ''' Raised only when the View property actually changes the list view's display style.
    ''' </summary>
    Public Event ViewStyleChanged As EventHandler

    ''' <summary>
    ''' Column header that currently carries the "&gt; " or "&lt; " sort marker; Nothing until a
    ''' column is first clicked.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    'to store form property
    Private _folderProperty As PTFolderProperties
    'to store the parameter passed to this class
    Private _parameters As String

    'Add user-defined information about current user.(userid,usertype,institutionid)
    WriteOnly Property UserInfo() As String
        Set(ByVal value As String)
            ' Writes into the shared g_UserInfo object: the first assignment creates it from the
            ' string and later ones re-parse the same instance. Every reader of g_UserInfo
            ' therefore sees the new user type, including the permission checks in lvForm_MouseUp.
            If g_UserInfo Is Nothing Then
                g_UserInfo = New PtDataAdaptor.UID(value)
            Else
                g_UserInfo.Parse(value)
            End If
        End Set
    End Property

    Private ReadOnly _patientInfo As String
    Private ReadOnly _userInfo As String

    'to store the PTFormAdaptor object
    Private _formAdaptor As PTFormAdaptor

    'to see whether this form can be opened in data review mode or not.
    Private _DataReview As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The form adaptor is created once here and reused; OpenForm reconfigures its language,
        ' review mode and multiple-form flag before every open.
        _formAdaptor = New PTFormAdaptor

    End Sub

    Public Property DataReview() As Boolean
        Get
            Return _DataReview
        End Get
        Set(ByVal value As Boolean)
            ' Controls whether opened forms use data review mode, and whether unlocked forms get
            ' the extra review-status query and its review-complete icon when the list is filled.
            _DataReview = value
        End Set
    End Property

    Public Property View() As View
        Get
            Return lvForm.View
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            ' Comparing first keeps ViewStyleChanged from firing when the same style is assigned
            ' again.
            If lvForm.View <> value Then
                lvForm.View = value
                RaiseEvent ViewStyleChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Entry point for the host: selectedItem is the pipe-separated string whose first segment is
    ''' the folder to show and whose later segments are its child folders.
    ''' </summary>
    Public Sub Open(selectedItem As String)
        'initialize the _formAdaptor if it is not initialized.
        If _formAdaptor Is Nothing Then
            _formAdaptor = New PTFormAdaptor
            _formAdaptor.DataReview = DataReview
            _formAdaptor.LanguageID = g_LanguageID
        End If

        'open a patient folder
        _parameters = selectedItem
        ' The string is kept in _parameters so that a refresh after an import, delete, rename or
        ' unlock rebuilds the list from the same input.
        RefreshListView()

    End Sub

    Private Sub RefreshListView()
        ' Clearing the items means every refresh starts from an empty list; ParseFolderProperty
        ' later also clears and recreates the columns.
        lvForm.Items.Clear()

        ' Example: "F|A|B" gives three segments; A and B become folder rows below, and F describes
        ' the folder being shown. With no "|" there is one segment and no folder rows.
        Dim allItems() As String = _parameters.Split("|"c)

        'populate view menus
        Dim itemProperty As PTFolderProperties
        Dim item As ListViewItem

        For n As Integer = 1 To allItems.Length - 1
            itemProperty = New PTFolderProperties(allItems(n))
            item = New ListViewItem(itemProperty.Caption, 0)
            ' Folder rows use image index 0 and a fixed resource caption in their second column.
            item.SubItems.Add(My.Resources.B010)
            ' The Tag gets its own PTFolderProperties parsed from the same segment; the handlers
            ' read it to tell whether the row is a folder, form or document.
            item.Tag = New PTFolderProperties(allItems(n))
            lvForm.Items.Add(item)
        Next

        ' Runs after the folder rows are added, so the forms or documents loaded for this folder
        ' are appended below them.
        ParseFolderProperty(allItems(0))

        'Auto size the first and second column 
        If lvForm.Items.Count > 0 Then
            ' Only the first two columns are sized here; the document loader sizes all of its
            ' columns itself.
            lvForm.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
            lvForm.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Private Sub ParseFolderProperty(value As String)
        ' Relies on the Load handler having created _folderProperty. The parsed value drives the
        ' column layout, the query chosen and the institution checks made by later handlers.
        _folderProperty.Parse(value)

        ' Removing a sorter left over from a column click keeps the rows that follow in the order
        ' they are added, rather than having each insert placed by the old comparer.
        If lvForm.ListViewItemSorter IsNot Nothing Then lvForm.ListViewItemSorter = Nothing
        ' Only multiple-form folders get a third column, which holds the event date added by
        ' PopulatePTMultipleFormFolder.
        If _folderProperty.ItemType = PTFolderProperties.FolderTypes.FormFolder Then
            ' Arguments come in triples of header text, alignment and width, as
            ' ListViewMakeColumnHeaders expects.
            ListViewMakeColumnHeaders(lvForm, My.Resources.B011, HorizontalAlignment.Left, 120, My.Resources.B012, HorizontalAlignment.Left, 120, My.Resources.B013, HorizontalAlignment.Left, 96)
        Else
            ListViewMakeColumnHeaders(lvForm, My.Resources.B011, HorizontalAlignment.Left, 120, My.Resources.B012, HorizontalAlignment.Left, 120)
        End If

        ' Each folder type loads a different set of rows; institution folders and any other type
        ' add nothing beyond the folder rows already present.
        Select Case _folderProperty.ItemType
            Case PTFolderProperties.FolderTypes.PtCase
                PopulatePTForms(_folderProperty.CaseID, _folderProperty.CaseType, _folderProperty.IsOpenCase, _folderProperty.InstitutionID, _folderProperty.InstitutionInfo)    'populate pt form items

            Case PTFolderProperties.FolderTypes.FormFolder
                PopulatePTMultipleFormFolder(_folderProperty.CaseID, _folderProperty.FormType, _folderProperty.IsOpenCase, _folderProperty.InstitutionID, _folderProperty.InstitutionInfo)
            Case PTFolderProperties.FolderTypes.DocFolder
                PopulateCaseDocuments(_folderProperty.CaseID, _folderProperty.IsOpenCase, _folderProperty.InstitutionID, _folderProperty.InstitutionInfo)
            Case PTFolderProperties.FolderTypes.Institution 'don't populate things in institution.

        End Select

        ' The property panel shows the raw folder segment until a row is selected, when
        ' lvForm_SelectedIndexChanged replaces it with that row's Tag text.
        FormPropertyPanel1.Caption = value
    End Sub

    ''' <summary>
    ''' Populate a list of documents associated with a case.
    ''' </summary>
    ''' <param name="caseID"></param>
    ''' <param name="IsOpenCase"></param>
    ''' <remarks></remarks>
    Private Sub PopulateCaseDocuments(ByVal caseID As Integer, ByVal IsOpenCase As Boolean, ByVal InstitutionID As Integer, ByVal institutionInfo As String)
        Try
            ' Documents folders arrive with the two-column layout, so two more headers are added
            ' to give four columns: file name, document type, creator and creation date. The count
            ' check stops them being added twice.
            If lvForm.Columns.Count = 2 Then
                lvForm.Columns.Add(My.Resources.B014)
                lvForm.Columns.Add(My.Resources.B015)
            End If
            Dim docList As List(Of PtDataAdaptor.PtDocumentItem) = PtDataAdaptor.PtDocument.GetCaseDocumentList(caseID, g_ConnectionString)
            For Each pDoc As PtDataAdaptor.PtDocumentItem In docList
                ' The image index is the document type ID plus two, so document type 1 uses image
                ' 3.
                Dim item As New ListViewItem(pDoc.FileName, pDoc.DocTypeID + 2)
                item.SubItems.Add(pDoc.DocTypeName)
                item.SubItems.Add(pDoc.CreatedBy)
                item.SubItems.Add(pDoc.DateCreated.ToString())
                ' Documents reuse the form fields of PTFolderProperties: the document type goes
                ' where a form type would and the document ID where a form ID would. That is why
                ' the delete, open and rename code pass FormID as the document ID.
                item.Tag = New PTFolderProperties(PTFolderProperties.FolderTypes.Document, CShort(InstitutionID), _folderProperty.CaseType,
                                caseID, pDoc.DocTypeID, pDoc.DocID, IsOpenCase, True, pDoc.FileName, False, institutionInfo)
                lvForm.Items.Add(item)
            Next
            ' Unlike the other loaders, this sizes every column to its content.
            lvForm.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Catch ex As Exception
            ' A failure while loading is reported to the user and leaves whatever rows were
            ' already added.
            CSError.CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the patient forms of a case, one row per record returned by the stored procedure.
    ''' Records with FormID 0 stand for forms not yet created, and other records are existing forms
    ''' shown with a lock or review icon.
    ''' </summary>
    Private Sub PopulatePTForms(caseID As Integer, caseTypeID As Short, IsOpenCase As Boolean, institutionID As Short, institutionInfo As String)
        Dim conn As SqlConnection = New SqlConnection(g_ConnectionString)
        Try
            Dim sqlCmd As SqlCommand = New SqlCommand("pesp_GetPTCaseFormList", conn)
            sqlCmd.CommandType = CommandType.StoredProcedure
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CaseID", caseID))
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CaseTypeID", caseTypeID))
            ' ExistOnly is 0 for an open case and 1 for a closed one, so a closed case is queried
            ' for existing forms only.
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@ExistOnly", IIf(IsOpenCase, 0, 1)))
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", g_UserID))
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))

            conn.Open()

            Dim reader As SqlDataReader = sqlCmd.ExecuteReader()
            Dim ptLocked As Boolean
            Dim canAdd As Boolean
            While reader.Read()
                ' canAdd is reset for each record so a previous record's result cannot carry over.
                canAdd = False

                Dim formID As Integer = CInt(reader("FormID"))
                ' A FormID of 0 is a form that can still be created. It is listed only when the
                ' case is open and the folder belongs to the user's home institution; existing
                ' forms are always listed.
                If formID = 0 Then
                    If IsOpenCase Then  'Only current insitution can create a new form
                        If _folderProperty.InstitutionID = g_HomeInstitutionID Then
                            canAdd = True
                        End If
                    End If

                Else
                    canAdd = True
                End If

                If canAdd Then
                    Dim formTypeID As Short = CShort(reader("FormTypeID"))
                    Dim formLabel As String = reader("FormLabel").ToString()
                    Dim iconIndex As Short
                    Dim caption As String
                    ' Icon indexes: 1 for a form not yet created, 3 for a locked form and 2 for an
                    ' unlocked one. An unlocked form gets 15 instead when review mode is on and
                    ' its data review is complete.
                    If formID = 0 Then
                        iconIndex = 1
                        caption = My.Resources.B030
                    Else
                        ' Locked is read only for existing forms; records with FormID 0 take the
                        ' create icon regardless.
                        ptLocked = CBool(reader("Locked"))
                        If ptLocked Then
                            iconIndex = 3
                        Else
                            iconIndex = 2

                            'check if a pt form is data review complete
                            If DataReview AndAlso DataReviewComplete(formID) Then
                                ' Reached only in review mode; DataReviewComplete runs a separate
                                ' query on its own connection for each unlocked form while this
                                ' reader is still open.
                                iconIndex = 15
                            End If
                        End If
                        caption = My.Resources.B031
                    End If

                    Dim item As New ListViewItem(formLabel, iconIndex)
                    item.SubItems.Add(caption)
                    ' The Tag marks the row as a SingleForm and carries the IDs, the open-case
                    ' flag and the Locked value that the open, delete, rename and unlock actions
                    ' rely on.
                    item.Tag = New PTFolderProperties(PTFolderProperties.FolderTypes.SingleForm, institutionID, _folderProperty.CaseType, caseID, formTypeID, formID, IsOpenCase, True, formLabel, CBool(reader("Locked")), institutionInfo)
                    lvForm.Items.Add(item)
                End If
            End While

            ' The reader and command are released here on the success path; on any path the
            ' Finally block closes and disposes the connection.
            reader.Close()
            sqlCmd.Dispose()
            sqlCmd = Nothing
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            conn.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' check the indicator of a pt_form to see if it is data review complete
    ''' </summary>
    ''' <param name="formID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DataReviewComplete(formID As Integer) As Boolean
        ' Stays False when the procedure returns no record or the query fails, so a form with no
        ' status counts as not complete.
        Dim result As Boolean
        Using conn As New SqlClient.SqlConnection(g_ConnectionString)
            Try
                Using sqlCmd As New SqlClient.SqlCommand("usp_GetFormDataReviewStatus", conn)
                    sqlCmd.CommandType = CommandType.StoredProcedure
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@FormID", formID))

                    conn.Open()

                    Dim reader As SqlDataReader = sqlCmd.ExecuteReader()
                    If reader.Read() Then
                        ' Only the first record's Complete value is used.
                        result = CBool(reader("Complete"))
                    End If

                    reader.Close()

                End Using
            Catch ex As Exception
                ' Errors are shown to the user rather than thrown, so the list keeps loading with
                ' the form treated as not complete.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Lists the instances of one form type in a multiple-form folder, with an extra event-date
    ''' column. Icons and captions follow the same rules as PopulatePTForms.
    ''' </summary>
    Private Sub PopulatePTMultipleFormFolder(caseID As Integer, formTypeID As Short, IsOpenCase As Boolean, institutionID As Short, institutionInfo As String)
        Using conn As New SqlClient.SqlConnection(g_ConnectionString)
            Try
                Using sqlCmd As New SqlClient.SqlCommand("pesp_GetPTCaseMultiForms", conn)
                    sqlCmd.CommandType = CommandType.StoredProcedure
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CaseID", caseID))
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@FormTypeID", formTypeID))
                    ' Same open/closed switch as PopulatePTForms: 0 for an open case, 1 for a
                    ' closed one.
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@ExistOnly", IIf(IsOpenCase, 0, 1)))
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", g_UserID))
                    sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))


                    conn.Open()

                    Dim reader As SqlDataReader = sqlCmd.ExecuteReader()
                    Dim ptLocked As Boolean

                    While reader.Read()
                        Dim formID As Integer = CInt(reader("FormID"))
                        Dim canAdd As Boolean = False

                        ' Here a FormID 0 record is offered whenever the folder belongs to the
                        ' home institution, without the open-case condition PopulatePTForms
                        ' applies.
                        If formID = 0 Then
                            'Only the current institution can add a new form to a multiple form folder
                            If _folderProperty.InstitutionID = g_HomeInstitutionID Then canAdd = True
                        Else
                            canAdd = True
                        End If

                        If canAdd Then
                            ' Rows in this folder take their label from the FormName column rather
                            ' than FormLabel.
                            Dim formLabel As String = reader("FormName").ToString()
                            Dim iconIndex As Short
                            Dim caption As String

                            If formID = 0 Then
                                iconIndex = 1
                                caption = My.Resources.B030
                            Else
                                ptLocked = CBool(reader("Locked"))
                                If ptLocked Then
                                    iconIndex = 3
                                Else
                                    iconIndex = 2
                                    'check if a pt form is data review complete
                                    If DataReview AndAlso DataReviewComplete(formID) Then
                                        iconIndex = 15
                                    End If
                                End If
                                caption = My.Resources.B031
                            End If

                            Dim item As New ListViewItem(formLabel, iconIndex)

                            item.SubItems.Add(caption)

                            ' The event date goes in the third cell only when it is present and
                            ' its year is not 9999; otherwise the row has just two cells.
                            If Not IsDBNull(reader("EventDate")) Then
                                Dim myDate As DateTime = CDate(reader("EventDate"))
                                If myDate.Year <> 9999 Then
                                    item.SubItems.Add(myDate.ToShortDateString)
                                End If
                            End If

                            ' The form type comes from the folder-wide parameter, since every row
                            ' in this folder is of that one type.
                            item.Tag = New PTFolderProperties(PTFolderProperties.FolderTypes.SingleForm, institutionID, _folderProperty.CaseType,
                                                              caseID, formTypeID, formID, IsOpenCase, True, formLabel, CBool(reader("Locked")), institutionInfo)
                            lvForm.Items.Add(item)
                        End If
                    End While

                    reader.Close()
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Each column is described by three consecutive arguments: text, alignment and width. Example:
    ''' nine arguments build columns from indexes 0, 3 and 6; an argument count that is not a
    ''' multiple of three would index past the end.
    ''' </summary>
    Private Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal ParamArray header_info() As Object)
        lvw.Columns.Clear()
        For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
            ' The column is added with width -1 and then given the width passed in, which replaces
            ' it.
            Dim col As ColumnHeader = lvw.Columns.Add(DirectCast(header_info(i), String), -1, DirectCast(header_info(i + 1), HorizontalAlignment))
            col.Width = DirectCast(header_info(i + 2), Integer)
        Next i
    End Sub

    ''' <summary>
    ''' Adds a row with the given title and image index, then one cell per extra string, in the
    ''' order given.
    ''' </summary>
    Private Sub ListViewMakeRow(ByVal lvw As ListView, ByVal image_index As Integer, ByVal item_title As String, ByVal ParamArray subitem_titles() As String)
        Dim new_item As ListViewItem = lvw.Items.Add(item_title)

        new_item.ImageIndex = image_index
        For i As Integer = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            new_item.SubItems.Add(subitem_titles(i))
        Next i
    End Sub

    ''' <summary>
    ''' In WinForms a column width of -1 sizes to the longest item and -2 also fits the header, so
    ''' the flag picks which rule every column gets.
    ''' </summary>
    Private Sub ListViewSizeColumns(ByVal lvw As ListView, ByVal allow_room_for_header As Boolean)
        Dim wid As Integer = -1
        If allow_room_for_header Then wid = -2
        For i As Integer = 0 To lvw.Columns.Count - 1
            lvw.Columns(i).Width = wid
        Next i
    End Sub


    ''' <summary>
    ''' Double-clicking acts on the first selected row only, the same as Enter and the Open menu
    ''' items.
    ''' </summary>
    Private Sub lvForm_DoubleClick(sender As Object, e As EventArgs) Handles lvForm.DoubleClick
        If lvForm.SelectedItems.Count > 0 Then
            OpenSelectedItem(lvForm.SelectedItems(0))
        End If

    End Sub

    ''' <summary>
    ''' Allow users to drop files onto folders in listview.
    ''' (only allow to drop external files onto Folder_Docs folders.)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvForm_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvForm.DragDrop
        ' Drops are checked in this order: the folder must belong to the user's home institution,
        ' then it must be a documents folder. Each refusal shows its own message.
        If g_HomeInstitutionID = _folderProperty.InstitutionID Then
            If _folderProperty.ItemType = PTFolderProperties.FolderTypes.DocFolder Then
                Try
                    ' Only the first file of a multi-file drop is imported.
                    Dim sFiles As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString
                    ImportAFile(sFiles)
                Catch ex As Exception
                    CSError.CSErrorHandler.Show(ex)
                End Try
            Else
                MsgBox(My.Resources.B016, MsgBoxStyle.Exclamation)  'Files can be dropped in a documents folder only
            End If
        Else
            MsgBox(My.Resources.B017, MsgBoxStyle.Critical)  'Only cases from the current institution can be modified.
        End If
    End Sub

    Private Sub lvForm_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lvForm.DragEnter
        ' Only file drops get the Copy effect; for anything else the effect keeps its default, so
        ' the list does not accept the drop.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvForm_KeyUp(sender As Object, e As KeyEventArgs) Handles lvForm.KeyUp
        ' Delete acts only on document rows; forms are deleted only through the context menu,
        ' which checks the user's rights first.
        If e.KeyCode = Keys.Delete Then
            If lvForm.SelectedItems.Count > 0 AndAlso Not lvForm.SelectedItems(0).Tag Is Nothing Then
                Dim pProperty As PTFolderProperties = DirectCast(lvForm.SelectedItems(0).Tag, PTFolderProperties)
                If pProperty IsNot Nothing Then
                    Select Case pProperty.ItemType
                        Case PTFolderProperties.FolderTypes.Document
                            ' For document rows FormID holds the document ID.
                            DeleteAOtherDocument(pProperty.FormID, pProperty.Caption)
                    End Select
                End If
            End If

        ElseIf e.KeyCode = Keys.Enter Then
            If lvForm.SelectedItems.Count > 0 Then
                OpenSelectedItem(lvForm.SelectedItems(0))
            End If
        End If

    End Sub

    Private Sub lvForm_MouseUp(sender As Object, e As MouseEventArgs) Handles lvForm.MouseUp
        ' Right-click first selects the row under the pointer, so the menu and the actions it
        ' triggers work on that row.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim hti As ListViewHitTestInfo = lvForm.HitTest(e.Location)

            'only show context menu when context is clicked on an item.
            If hti.Item IsNot Nothing Then
                hti.Item.Selected = True

                If lvForm.SelectedItems.Count > 0 AndAlso Not lvForm.SelectedItems(0).Tag Is Nothing Then
                    Dim folderProperty As PTFolderProperties = DirectCast(lvForm.SelectedItems(0).Tag, PTFolderProperties)

                    If folderProperty IsNot Nothing Then
                        ' Documents, lab data forms and single forms get the form menu; every
                        ' other row type gets the folder menu.
                        If folderProperty.ItemType = PTFolderProperties.FolderTypes.Document Or
                            folderProperty.ItemType = PTFolderProperties.FolderTypes.LabDataForm Or
                            folderProperty.ItemType = PTFolderProperties.FolderTypes.SingleForm Then
                            'item right clicked is a form
                            If folderProperty.FormID = 0 Then
                                ' A FormID of 0 is a form not yet created, so delete, rename,
                                ' properties and unlock are all disabled.
                                mnuDeleteForm.Enabled = False
                                mnuRenameForm.Enabled = False
                                mnuFormProperties.Enabled = False
                                mnuLock.Enabled = False
                            Else
                                ' Delete rights: developers for any institution, administrators
                                ' only for their home institution, and every other user type not
                                ' at all.
                                Dim bCanDelete As Boolean = False
                                If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Developers Then
                                    bCanDelete = True
                                ElseIf g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Administrators Then
                                    bCanDelete = (folderProperty.InstitutionID = g_HomeInstitutionID)
                                End If
                                mnuDeleteForm.Enabled = bCanDelete

                                ' Rename rights: developers for any institution, everyone else
                                ' only for their home institution.
                                Dim canRename As Boolean = False
                                If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Developers Then
                                    canRename = True
                                Else
                                    canRename = (folderProperty.InstitutionID = g_HomeInstitutionID)
                                End If
                                mnuRenameForm.Enabled = canRename

                                mnuFormProperties.Enabled = True

                                'Check if the form is locked
                                If Not folderProperty.Locked Then
                                    ' The lock item only unlocks: it is disabled for unlocked
                                    ' forms and, for locked ones, enabled only for developers.
                                    mnuLock.Enabled = False
                                Else
                                    If g_UserInfo.UserType = PtDataAdaptor.UID.UserTypes.Developers Then
                                        'Dev. user can unlock a form.
                                        mnuLock.Text = "Unlock"
                                        mnuLock.Enabled = True
                                    Else
                                        mnuLock.Enabled = False
                                    End If
                                End If
                            End If

                            cmsForm.Show(Me, New Point(e.X, e.Y))
                        Else    'item selected is a folder
                            cmsFolder.Show(Me, New Point(e.X, e.Y))
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub lvForm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvForm.SelectedIndexChanged
        If lvForm.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lvForm.SelectedItems(0)
            If Not item.Tag Is Nothing Then
                ' Shows the selected row's Tag text in the property panel, replacing the folder
                ' caption set by ParseFolderProperty.
                FormPropertyPanel1.Caption = item.Tag.ToString
            End If
        End If
    End Sub


    Private Sub FormListView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Creates the empty folder property that ParseFolderProperty parses into, so Open has to
        ' run after the form has loaded.
        _folderProperty = New PTFolderProperties("")
    End Sub

#Region "Context Menu Click Event Handlers"

    ''' <summary>
    ''' Public entry for importing through a file dialog; only documents folders accept it, and only
    ''' one file can be chosen.
    ''' </summary>
    Public Sub ImportFile()
        If _folderProperty.ItemType = PTFolderProperties.FolderTypes.DocFolder Then
            Dim ofd As New OpenFileDialog
            ofd.Multiselect = False
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim sFile As String = ofd.FileName
                If sFile.Length > 0 Then
                    ImportAFile(sFile)
                End If
            End If
        Else
            MsgBox(My.Resources.B018, MsgBoxStyle.Exclamation)  'The file can be imported to a documents folder only.
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both the folder and the form Open menu items.
    ''' </summary>
    Private Sub mnuOpenFolder_Click(sender As Object, e As EventArgs) Handles mnuOpenFolder.Click, mnuOpenForm.Click
        If lvForm.SelectedItems.Count > 0 Then
            OpenSelectedItem(lvForm.SelectedItems(0))
        End If
    End Sub

    Private Sub mnuDeleteForm_Click(sender As Object, e As EventArgs) Handles mnuDeleteForm.Click
        If lvForm.SelectedItems.Count > 0 Then
            DeleteSelectedItem(lvForm.SelectedItems(0))
        End If
    End Sub

    ''' <summary>
    ''' Refresh rebuilds the list from the stored parameter string, running the database queries
    ''' again.
    ''' </summary>
    Private Sub mnuRefreshForm_Click(sender As Object, e As EventArgs) Handles mnuRefreshForm.Click, mnuRefreshFolder.Click
        RefreshListView()
    End Sub

    Private Sub mnuFolderProperties_Click(sender As Object, e As EventArgs) Handles mnuFolderProperties.Click, mnuFormProperties.Click
        If lvForm.SelectedItems.Count > 0 Then
            OpenItemProperties(lvForm.SelectedItems(0))
        End If
    End Sub

    Private Sub mnuRenameForm_Click(sender As Object, e As EventArgs) Handles mnuRenameForm.Click
        If lvForm.SelectedItems.Count > 0 Then
            RenameSelectedItem(lvForm.SelectedItems(0))
        End If
    End Sub

#End Region

#Region "Document Importing and Deleting"

    Private Sub ImportAFile(ByVal fileName As String)
        Try
            ' Checks run in this order: the file must exist, the case must be open, the user must
            ' accept replacing a same-named document, and the file must be at most 100,000,000
            ' bytes. A missing file only beeps.
            Dim selectedFile As New FileInfo(fileName)
            If selectedFile.Exists Then
                Dim extension As String = Path.GetExtension(fileName)
                Dim fName As String = Path.GetFileName(fileName)
                If _folderProperty.IsOpenCase Then
                    If CheckPtDocExists(fName, extension) Then
                        ' Example: a 150,000,000-byte file is refused with a message, while a file
                        ' of exactly 100,000,000 bytes is imported.
                        If selectedFile.Length > 100000000L Then
                            MsgBox(My.Resources.B019, MsgBoxStyle.Exclamation, My.Resources.B020)
                        Else
                            ' The wait cursor is restored in Finally even when the import fails.
                            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                            Try
                                ' The document is stored against the current patient and this
                                ' folder's case, then the list is rebuilt so the new document row
                                ' appears.
                                PtDataAdaptor.PtDocument.ImportDocument(g_PatientInfo.PatientID, _folderProperty.CaseID, fileName, g_ConnectionString, g_UserID, g_HomeInstitutionID)

                                'add a listview item for the added document
                                RefreshListView()
                            Catch ex As Exception
                                CSError.CSErrorHandler.Show(ex)
                            Finally
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                            End Try
                        End If
                    End If
                Else
                    MsgBox(My.Resources.B021, MsgBoxStyle.Critical, My.Resources.B020)
                End If
            Else
                Beep()
            End If
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, returns whether the import should go ahead. It is True when no document
    ''' with this name and extension exists in the case, and otherwise the user's Yes or No to the
    ''' replace prompt.
    ''' </summary>
    Private Function CheckPtDocExists(fileName As String, extension As String) As Boolean
        Dim rtn As Boolean

        rtn = PtDataAdaptor.PtDocument.IsDocumentExists(_folderProperty.CaseID, fileName, extension, g_ConnectionString)

        If rtn Then
            If MsgBox(String.Format(My.Resources.B022, fileName), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                rtn = True
            Else
                rtn = False
            End If
        Else
            rtn = True
        End If

        Return rtn
    End Function
#End Region

#Region "Open An Item"
    ''' <summary>
    ''' The shared adaptor is reconfigured on every open from the current globals and this control's
    ''' review flag.
    ''' </summary>
    Private Sub OpenForm(itemProperty As PTFolderProperties)
        Me.Cursor = Cursors.WaitCursor
        Try
            _formAdaptor.SystemName = g_SystemName
            _formAdaptor.LanguageID = g_LanguageID
            _formAdaptor.DataReview = DataReview
            ' Forms opened from a multiple-form folder are flagged as such to the adaptor.
            _formAdaptor.MultipleForm = _folderProperty.ItemType = PTFolderProperties.FolderTypes.FormFolder
            _formAdaptor.Open(itemProperty, g_PatientInfo.PatientID)

            Select Case _formAdaptor.OpenResult
                Case PTFormAdaptor.FormOpenResults.NoAccessPermission
                    MsgBox(My.Resources.B023, MsgBoxStyle.Exclamation)

                Case PTFormAdaptor.FormOpenResults.Succeed
                    ' After a successful open the list is rebuilt so new forms, lock states and
                    ' review icons show. A permission refusal only shows a message, and any other
                    ' failure does nothing.
                    RefreshListView()

                Case PTFormAdaptor.FormOpenResults.OtherFailure

            End Select
        Catch ex As Exception
            ' Errors here appear in a plain message box, unlike the rest of the file, which uses
            ' CSErrorHandler.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OpenSelectedItem(item As ListViewItem)
        If item.Tag IsNot Nothing Then
            Dim itemProperty As PTFolderProperties = DirectCast(item.Tag, PTFolderProperties)
            Select Case itemProperty.ItemType
                ' Unknown items and lab data forms do nothing when opened.
                Case PTFolderProperties.FolderTypes.Unknown, PTFolderProperties.FolderTypes.LabDataForm

                Case PTFolderProperties.FolderTypes.SingleForm
                    OpenForm(itemProperty)

                Case PTFolderProperties.FolderTypes.Document

                    ' For documents FormID carries the document ID, passed with the user and home
                    ' institution.
                    PtDataAdaptor.PtDocument.OpenDocument(itemProperty.FormID, g_ConnectionString, g_UserID, g_HomeInstitutionID)

                Case Else   'Raise an event so that this event can be handled by callers
                    ' Folders and any other row type are handed to the host with the current
                    ' folder's string and the chosen row's string.
                    RaiseEvent FolderDoubleClick(Me, New ItemOpenEventArgs(_folderProperty.ToString(), item.Tag.ToString()))

            End Select

        End If

    End Sub
#End Region

#Region "Delete An Item (Form or document)"

    ''' <summary>
    ''' Delete selected item
    ''' </summary>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Private Sub DeleteSelectedItem(item As ListViewItem)
        ' Only single forms and documents can be deleted; other row types are ignored.
        If item.Tag IsNot Nothing Then
            Dim itemProperty As PTFolderProperties = DirectCast(item.Tag, PTFolderProperties)
            Select Case itemProperty.ItemType
                Case PTFolderProperties.FolderTypes.SingleForm
                    DeleteAPTForm(itemProperty.CaseID, itemProperty.FormID, itemProperty.FormType)

                Case PTFolderProperties.FolderTypes.Document
                    DeleteAOtherDocument(itemProperty.FormID, itemProperty.Caption)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Delete an other document
    ''' </summary>
    ''' <param name="documentID"></param>
    ''' <param name="documentName"></param>
    ''' <remarks></remarks>
    Private Sub DeleteAOtherDocument(documentID As Integer, documentName As String)
        ' A document ID of 0 or less is ignored. Otherwise the user confirms by document name, and
        ' the list is rebuilt after deletion.
        If documentID > 0 Then
            If MessageBox.Show(String.Format(My.Resources.B024, documentName), "Delete Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                PtDataAdaptor.PtDocument.DeleteDocument(documentID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
                RefreshListView()

            End If
        End If
    End Sub

    ''' <summary>
    ''' delete a patient form
    ''' </summary>
    ''' <param name="caseID"></param>
    ''' <param name="formID"></param>
    ''' <param name="formTypeID"></param>
    ''' <remarks></remarks>
    Private Sub DeleteAPTForm(caseID As Integer, formID As Integer, formTypeID As Short)
        ' Forms not yet created have FormID 0 and are skipped. For existing forms the list is
        ' rebuilt whether or not the user confirmed.
        If formID > 0 Then
            If MessageBox.Show(My.Resources.B025, "Delete Form", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim pForm As New PTForm
                pForm.DeletePTForm(caseID, formID, g_ConnectionString)
            End If
            RefreshListView()
        End If

    End Sub

#End Region

#Region "Rename An Item"
    Private Sub RenameSelectedItem(item As ListViewItem)
        If item.Tag IsNot Nothing Then
            Dim itemProperty As PTFolderProperties = DirectCast(item.Tag, PTFolderProperties)
            Select Case itemProperty.ItemType
                Case PTFolderProperties.FolderTypes.SingleForm

                    ' InputBox returns an empty string when cancelled, so a cancel and a blank
                    ' name both reach the beep branch.
                    Dim formDateName As String = InputBox(My.Resources.B026, My.Resources.B027, itemProperty.Caption)
                    formDateName = formDateName.Trim
                    If formDateName.Length > 0 Then
                        ' Names longer than 255 characters are cut to the first 255.
                        If formDateName.Length > 255 Then
                            formDateName = formDateName.Substring(0, 255)
                        End If

                        ' A case-only change such as "Visit" to "visit" counts as no change and is
                        ' not saved.
                        If Not formDateName.ToLower = itemProperty.Caption.ToLower Then
                            itemProperty.Caption = formDateName
                            item.Text = formDateName
                            PtDataAdaptor.DataAdaptor.RenamePtForm(itemProperty.FormID, formDateName, g_ConnectionString)
                        End If
                    Else
                        Beep()
                    End If
                Case PTFolderProperties.FolderTypes.Document
                    Dim docName As String = InputBox(My.Resources.B028, My.Resources.B029, itemProperty.Caption)
                    docName = docName.Trim

                    If docName.Length > 0 Then
                        If docName.Length > 255 Then
                            docName = docName.Substring(0, 255)
                        End If

                        ' Document names are saved even when unchanged, unlike form names.
                        itemProperty.Caption = docName
                        item.Text = docName
                        PtDataAdaptor.PtDocument.RenameDocument(itemProperty.FormID, docName, g_ConnectionString, g_UserID, g_HomeInstitutionID)
                    Else
                        Beep()
                    End If
            End Select

            ' The list is rebuilt after every rename attempt, including a cancelled one, whatever
            ' the row type.
            RefreshListView()
        End If
    End Sub
#End Region

#Region "Open Properties for an Item"
    Private Sub OpenItemProperties(item As ListViewItem)
        If item.Tag IsNot Nothing Then
            Dim itemProperty As PTFolderProperties = DirectCast(item.Tag, PTFolderProperties)
            Select Case itemProperty.ItemType
                ' Only single forms have a properties dialog; folders and documents do nothing.
                Case PTFolderProperties.FolderTypes.SingleForm
                    'Open a pt form property
                    Try
                        Dim tForm As FormPropertyDialog = New FormPropertyDialog
                        tForm.FormID = itemProperty.FormID
                        tForm.LanguageID = g_LanguageID
                        tForm.ShowDialog()
                        tForm.Dispose()
                    Catch ex As Exception
                        CSError.CSErrorHandler.Show(ex)
                    End Try
            End Select
        End If
    End Sub
#End Region

    Private Sub lvForm_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvForm.ColumnClick
        ' The sort marker lives in the header text, "> " for ascending and "< " for descending.
        ' Example: clicking Name gives "> Name" ascending, a second click gives "< Name"
        ' descending, and a third goes back to ascending. Clicking another column strips the
        ' marker from the old one and starts the new one ascending.
        Dim clickedColumn = Me.lvForm.Columns(e.Column)

        Dim newSortOrder As SortOrder

        If m_SortingColumn Is Nothing Then
            ' New column
            newSortOrder = SortOrder.Ascending
        Else
            ' Was the same column clicked?
            If clickedColumn.Equals(m_SortingColumn) Then
                ' Reverse the current sort.
                If (m_SortingColumn.Text.StartsWith("> ")) Then
                    newSortOrder = SortOrder.Descending
                Else
                    newSortOrder = SortOrder.Ascending
                End If
            Else
                ' New column
                newSortOrder = SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = clickedColumn

        ' The marker is prefixed to the header text; the two-character strip above depends on the
        ' previous header carrying one.
        If (newSortOrder = SortOrder.Ascending) Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lvForm.ListViewItemSorter = New ListViewComparer(e.Column, newSortOrder)
        ' Sort.
        lvForm.Sort()
    End Sub

    Private Sub lvForm_MouseWheel(sender As Object, e As MouseEventArgs) Handles lvForm.MouseWheel
        ' Holding Ctrl while turning the wheel scales the font by 10 percent per step, up for a
        ' positive delta and down otherwise.
        If Control.ModifierKeys = Keys.Control Then
            ' Get the new font size.
            Dim original_font As Font = lvForm.Font
            Dim new_size = original_font.Size

            ' Sizes outside 8 to 48 points are ignored. Example: 9 points grows to 9.9, while 8.5
            ' points would shrink to 7.65, so that step is rejected and the font stays at 8.5.
            If (e.Delta > 0) Then
                new_size *= 1.1
            Else
                new_size *= 0.9
            End If

            ' See if it is big enough to use.
            If new_size >= 8 And new_size <= 48 Then
                ' Use the new font size.
                Dim new_font As New Font(original_font.Name, new_size, original_font.Style)
                ' The new font is set on the whole control, not only on the list view.
                Me.Font = new_font

                If Me.lvForm.View = Windows.Forms.View.Details Then
                    ' In Details view the columns are resized to fit the new text size.
                    lvForm.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                End If
            End If
        End If
    End Sub

    Private Sub mnuLock_Click(sender As Object, e As EventArgs) Handles mnuLock.Click

        If lvForm.SelectedItems.Count > 0 Then
            LockAnItem(lvForm.SelectedItems(0))
        End If
    End Sub

    ''' <summary>
    ''' Only unlocks: it acts on existing locked single forms, asks for a reason, and rebuilds the
    ''' list only when the unlock call reports success.
    ''' </summary>
    Private Sub LockAnItem(item As ListViewItem)
        If item.Tag IsNot Nothing Then
            Dim itemProperty As PTFolderProperties = DirectCast(item.Tag, PTFolderProperties)
            Select Case itemProperty.ItemType
                Case PTFolderProperties.FolderTypes.SingleForm
                    If itemProperty.FormID > 0 And itemProperty.Locked Then
                        Dim frmUnlockReason As New PtDataAdaptor.UnlockReasonDialog
                        If frmUnlockReason.ShowDialog() = DialogResult.OK Then

                            ' The reason from the dialog is recorded with the user and home
                            ' institution. A False return shows a failure message and leaves the
                            ' list as it is.
                            If PtDataAdaptor.DataAdaptor.UnsigningForm(itemProperty.FormID, frmUnlockReason.Reason, g_UserID,
                                                                   CShort(g_HomeInstitutionID), g_ConnectionString) Then
                                RefreshListView()
                            Else
                                MsgBox("Failed to unlock the form. Please contact system administrator.",
                                       MsgBoxStyle.Exclamation, Nothing)
                            End If
                        End If
                        ' The dialog is disposed whether it was confirmed or cancelled.
                        frmUnlockReason.Dispose()
                    End If


            End Select
        End If
    End Sub
End Class
