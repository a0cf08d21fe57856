' Shows the contents of one patient-tree folder as a Windows Forms list: the forms of a study
' case, the saved instances of a form type that allows several copies, or the documents attached
' to the case. Open copies the selected node's identifiers and case permission into private
' fields, builds the columns and fills the rows from a stored procedure. Every later action
' (refresh, open, delete, rename, lock, import, drag and drop) reads those fields, so Open must
' run before any of them. Each action casts the first selected item to FormListViewItem or
' DocListViewItem, depending on the folder type. Access checks combine the node's case permission
' with the global user type, user access level and home institution.
Imports System.Data.SqlClient
Imports PatientExplorer.PTFormAdaptor
Imports PtDataAdaptor
Imports PtDataAdaptor.UID
Imports CSError.CSErrorHandler
Imports CSError.clsUtilities

Public Class PtFormListView
    Inherits ListView

    ''' <summary>
    ''' Records which kind of node was opened last. RefreshListView, the item actions and the drop
    ''' rules branch on it, and Root never gets any rows.
    ''' </summary>
    Public Enum FolderTypes
        Root
        StudyFolder
        MultipleFormFolder
        DocumentFolder
    End Enum

    ''' <summary>
    ''' These fields are copied from the tree node in Open and are never reset. A field that a node
    ''' type does not set keeps its value from an earlier node, such as _formTypeID after opening a
    ''' study node or _caseTypeID after opening a document node.
    ''' </summary>
    Private _folderType As FolderTypes
    Private _patientID As Integer
    Private _caseTypeID As Integer
    Private _caseID As Integer
    Private _institutionID As Integer
    Private _institutionAbbrev As String
    Private _institutionName As String
    Private _activeStudy As Boolean
    Private _formTypeID As Integer
    ''' <summary>
    ''' This is compared by order as well as equality. Values above ReadOnly allow import and drop,
    ''' delete and rename need exactly FullControl for non-admins, and NoAccess makes CanAccess
    ''' fail.
    ''' </summary>
    Private _userCaseAccessPermission As CaseAccessPermissions

    ''' <summary>
    ''' Holds the header that currently shows the sort arrow. Its text carries a two-character
    ''' prefix, which the next header click removes.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' Backing field for DataReview. It defaults to False, so review status is not queried until a
    ''' caller sets it.
    ''' </summary>
    Private _DataReview As Boolean

    ''' <summary>
    ''' The list starts in detail view with single selection, so SelectedItems(0) is the only item
    ''' any action needs. AllowDrop starts True, but Open recalculates it for every folder.
    ''' </summary>
    Public Sub New()
        AllowDrop = True
        FullRowSelect = True
        GridLines = True
        MultiSelect = False
        View = View.Details
    End Sub

    Public ReadOnly Property FolderType() As FolderTypes
        Get
            Return _folderType
        End Get
    End Property

#Region " Open all Items in a particular node into the listview. "

    Public ReadOnly Property ActiveStudy() As Boolean
        Get
            Return _activeStudy
        End Get
    End Property
    ''' <summary>
    ''' Returns True only when at least one item is selected. Otherwise the getter falls through and
    ''' yields the Boolean default, False.
    ''' </summary>
    Public ReadOnly Property HasSelectedItem() As Boolean
        Get
            If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then Return (True)
        End Get
    End Property


    'Placeholder for passing DataReview mode information.
    Public Property DataReview As Boolean
        Get
            Return _DataReview
        End Get
        Set(ByVal value As Boolean)
            ' Setting this does not repopulate the rows. The status images change only on the next
            ' Open or RefreshListView, and OpenSelectedItem passes the current value to the form.
            _DataReview = value
        End Set
    End Property

    ''' <summary>
    ''' Clear removes both the rows and the columns. The node's runtime type then decides which
    ''' context fields are copied and which populate method runs. A PatientNode only sets Root and
    ''' leaves the list empty. A node of any other type empties the list but keeps the previous
    ''' folder type and context.
    ''' </summary>
    Public Sub Open(ByVal node As TreeNode)

        'use the sql connection/commands
        ' No forms need to be opened, but items simply verified to exist and create a new form in the correct table. 

        Me.Clear()
        ' Dropping the comparer keeps rows in the order the procedure returns them until a header
        ' is clicked again. Without this, the old comparer would sort new rows by a column index
        ' from the previous folder.
        If Me.ListViewItemSorter IsNot Nothing Then Me.ListViewItemSorter = Nothing

        'Determine what type of node was selected
        If TypeOf node Is StudyNode Then
            _folderType = FolderTypes.StudyFolder
            With CType(node, StudyNode)
                _patientID = .PatientID
                _caseTypeID = .CaseTypeID
                _caseID = .CaseID
                _institutionID = .InstitutionID
                _institutionAbbrev = .InstitutionAbbrev
                _institutionName = .InstitutionName
                _activeStudy = .ActiveStudy
                _userCaseAccessPermission = .UserCaseAccessPermission
            End With
            ' Passes two triples of text, alignment and width, which produce two left-aligned
            ' columns 120 pixels wide.
            ListViewMakeColumnHeaders(My.Resources.B011, HorizontalAlignment.Left, 120, My.Resources.B012, HorizontalAlignment.Left, 120)
            PopulateStudyFolder()
        ElseIf TypeOf node Is MultiformNode Then
            _folderType = FolderTypes.MultipleFormFolder
            With CType(node, MultiformNode)
                _patientID = .PatientID
                _caseTypeID = .CaseTypeID
                _caseID = .CaseID
                _institutionID = .InstitutionID
                _institutionAbbrev = .InstitutionAbbrev
                _institutionName = .InstitutionName
                _activeStudy = .ActiveStudy
                _formTypeID = .FormTypeID
                _userCaseAccessPermission = .UserCaseAccessPermission
            End With
            ListViewMakeColumnHeaders(My.Resources.B011, HorizontalAlignment.Left, 120, My.Resources.B012, HorizontalAlignment.Left, 120)

            PopulateMultipleFormFolder()
        ElseIf TypeOf node Is OtherDocNode Then
            _folderType = FolderTypes.DocumentFolder
            With CType(node, OtherDocNode)
                _patientID = .PatientID
                _caseID = .CaseID
                _institutionID = .InstitutionID
                _institutionAbbrev = .InstitutionAbbrev
                _institutionName = .InstitutionName
                _activeStudy = .ActiveStudy
                _userCaseAccessPermission = .UserCaseAccessPermission
            End With

            ListViewMakeColumnHeaders(My.Resources.B011, HorizontalAlignment.Left, 120, My.Resources.B012, HorizontalAlignment.Left, 120)
            ' Document folders add two more headers after the two built from triples. These use
            ' the default width until the auto-resize below.
            Me.Columns.Add(My.Resources.B014)
            Me.Columns.Add(My.Resources.B015)

            PopulateOtherDocuments()
        ElseIf TypeOf node Is PatientNode Then
            _folderType = FolderTypes.Root
        End If

        ' Content sizing fits the widest cell. With no rows, sizing falls back to the header text
        ' so the column titles stay readable.
        If View = View.Details Then
            If Items.Count > 0 Then
                AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            Else
                AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            End If
        End If

        ' Drop is enabled only for a document folder of an active study with a case ID above zero,
        ' and only when CanAccess passes and the permission is above ReadOnly. The drop handler
        ' and ImportFile repeat the same test.
        AllowDrop = False
        If _folderType = FolderTypes.DocumentFolder And _activeStudy And _caseID > 0 Then
            If CanAccess() And _userCaseAccessPermission > CaseAccessPermissions.ReadOnly Then AllowDrop = True
        End If

    End Sub

    ''' <summary>
    ''' Reads the array three entries at a time, so its length must be a multiple of three. For six
    ''' entries, i takes the values 0 and 3, giving two columns. Each Add passes -1 as the width,
    ''' and the third entry of the triple then overwrites it.
    ''' </summary>
    Private Sub ListViewMakeColumnHeaders(ByVal ParamArray header_info() As Object)
        ' creates ColumnHeaders from the passed array
        ' Parameter format: Text1 As String, Alignment1 As
        '                   HorizontalAlignment, Width1 As Integer, 
        '                   Text2 As String, ...

        Columns.Clear()
        For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
            Me.Columns.Add(header_info(i), -1, header_info(i + 1)).Width = header_info(i + 2)
        Next i
    End Sub

    ''' <summary>
    ''' Lists every form slot of the study case. Rows with FormID 0 are slots with no saved form,
    ''' and they are shown only for an active study at the user's home institution. Saved forms are
    ''' always shown. Image 1 marks empty, 3 locked, 2 unlocked, and 15 an unlocked form whose
    ''' review is complete while DataReview is on.
    ''' </summary>
    Private Sub PopulateStudyFolder()
        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            'Display available forms for this case 
            Dim cm As New SqlCommand("usp_GetPTCaseFormList", cn)
            With cm
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@CaseID", _caseID))
                .Parameters.Add(New SqlParameter("@CaseTypeID", _caseTypeID)) '04/20/2015 new methodology 
                ' @ExistOnly is sent as 0 for an active study and 1 for an inactive one.
                .Parameters.Add(New SqlParameter("@ExistOnly", IIf(_activeStudy, 0, 1)))
                .Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
                .Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))
            End With

            cn.Open()
            Dim dr As SqlDataReader = cm.ExecuteReader
            Do While dr.Read
                Dim itemAdded As Boolean = False
                Dim formID As Integer = CInt(dr.Item("FormID"))
                ' Example: a FormID 0 row in an active study whose _institutionID equals
                ' g_HomeInstitutionID is shown as empty. The same row in an inactive study, or at
                ' another institution, is skipped.
                If formID = 0 Then
                    If _activeStudy AndAlso _institutionID = g_HomeInstitutionID Then
                        itemAdded = True
                    End If
                Else
                    itemAdded = True
                End If

                If itemAdded Then
                    Dim formTypeID As Short = CShort(dr.Item("FormTypeID"))
                    Dim formName As String = dr.Item("FormLabel").ToString
                    Dim statusImage As Short
                    Dim statusToolTip As String

                    If formID = 0 Then
                        statusImage = 1
                        statusToolTip = My.Resources.B030 ' "Empty."
                    Else
                        ' A lock takes precedence over review state: a locked form shows image 3
                        ' even if its review is complete. DataReviewComplete runs only for
                        ' unlocked saved forms and opens its own connection while this reader is
                        ' still open.
                        If CBool(dr.Item("Locked")) Then
                            statusImage = 3
                        Else
                            statusImage = 2
                            If DataReview AndAlso DataReviewComplete(formID) Then   'If complete, set the image to a green check. 
                                statusImage = 15
                            End If
                        End If
                        statusToolTip = My.Resources.B031 ' "Nonempty."
                    End If
                    ' Each item carries its full context (patient, case, form type, form ID, lock
                    ' state and institution), so later actions can work from the item alone. Here
                    ' FormTypeID comes from the row, not from _formTypeID.
                    Dim fli As New FormListViewItem(formName, statusImage, statusToolTip) With {.PatientID = _patientID, .CaseID = _caseID, .FormTypeID = formTypeID, .FormID = formID, .FormName = formName, .FormLocked = CBool(dr.Item("Locked")), .InstitutionID = _institutionID, .InstitutionAbbrev = _institutionAbbrev, .InstitutionName = _institutionName}
                    Me.Items.Add(fli)
                End If
            Loop
            dr.Close()
            cm.Dispose()
        Catch ex As Exception
            ' The error is shown and swallowed, so the list keeps whatever rows were added before
            ' the failure.
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' Runs on both the success and the error path, so the connection is closed and
            ' disposed either way.
            If cn.State = ConnectionState.Open Then cn.Close()
            cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as PopulateStudyFolder, but lists the rows for one form type
    ''' (_formTypeID) of the case and takes the label from FormName. Unlike the study folder, a
    ''' FormID 0 row is not filtered on _activeStudy.
    ''' </summary>
    Public Sub PopulateMultipleFormFolder()

        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            'Display available forms for this case
            Dim cm As New SqlCommand("pesp_GetPTCaseMultiForms", cn)
            With cm
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@CaseID", _caseID))
                .Parameters.Add(New SqlParameter("@FormTypeID", _formTypeID))
                .Parameters.Add(New SqlParameter("@ExistOnly", IIf(_activeStudy, 0, 1)))
                .Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
                .Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_HomeInstitutionID))
            End With

            cn.Open()
            Dim dr As SqlDataReader = cm.ExecuteReader
            Do While dr.Read
                Dim formID As Integer = CInt(dr.Item("FormID"))
                Dim itemAdded As Boolean = False
                If formID = 0 Then
                    ' Example: at the home institution, an empty slot appears even for an inactive
                    ' study. At any other institution it is skipped whether the study is active or
                    ' not.
                    If _institutionID = g_HomeInstitutionID Then
                        itemAdded = True
                    End If
                Else
                    itemAdded = True
                End If

                If itemAdded = True Then
                    Dim formName As String = dr.Item("FormName").ToString
                    Dim statusImage As Short
                    Dim statusToolTip As String

                    If formID = 0 Then
                        statusImage = 1
                        statusToolTip = My.Resources.B030 '"Empty."
                    Else
                        If CBool(dr.Item("Locked")) Then
                            statusImage = 3
                        Else
                            statusImage = 2
                            If DataReview AndAlso DataReviewComplete(formID) Then
                                statusImage = 15
                            End If
                        End If
                        statusToolTip = My.Resources.B031 '"Nonempty."
                    End If
                    ' FormTypeID comes from the field set by Open, the same value passed to the
                    ' procedure as @FormTypeID.
                    Dim fli As New FormListViewItem(formName, statusImage, statusToolTip) With {.PatientID = _patientID, .CaseID = _caseID, .FormTypeID = _formTypeID, .FormID = formID, .FormName = formName, .FormLocked = CBool(dr.Item("Locked")), .InstitutionID = _institutionID, .InstitutionAbbrev = _institutionAbbrev, .InstitutionName = _institutionName}
                    Items.Add(fli)
                End If
            Loop
            dr.Close()
            cm.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            cn.Dispose()
        End Try
    End Sub



    ''' <summary>
    ''' Returns the Complete column of the first row for the form. If there is no row, or the query
    ''' fails (the error is shown), the function value stays False and the item keeps image 2.
    ''' </summary>
    Private Function DataReviewComplete(formID As Integer) As Boolean
        Using cn As New SqlConnection(g_ConnectionString)
            Try
                Using cm As New SqlCommand("usp_GetFormDataReviewStatus", cn) With {.CommandType = CommandType.StoredProcedure}
                    cm.Parameters.Add(New SqlParameter("@FormID", formID))
                    cn.Open()
                    ' The reader is closed inside the Using block. The outer Using disposes the
                    ' connection after the Finally block has closed it.
                    Dim dr As SqlDataReader = cm.ExecuteReader()
                    If dr.Read() Then
                        DataReviewComplete = CBool(dr.Item("Complete"))
                    End If
                    dr.Close()
                End Using


            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Lists the documents attached to the case and skips rows whose FileName is empty. The last
    ''' constructor argument is False when RowStatus equals 1 and True for any other value, for
    ''' example 0 or 2.
    ''' </summary>
    Public Sub PopulateOtherDocuments()

        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            'Display available forms for this case
            Dim cm As New SqlCommand("pesp_GetCaseDocumentList", cn)
            With cm
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@CaseID", _caseID))
            End With

            cn.Open()
            Dim dr As SqlDataReader = cm.ExecuteReader
            Do While dr.Read
                Dim drFileName As String = dr.Item("FileName").ToString
                If drFileName.Length > 0 Then
                    Dim li As New DocListViewItem(drFileName, CInt(dr.Item("DocID")), CShort(dr.Item("DocTypeID")), dr.Item("DocType").ToString, dr.Item("CreatedBy").ToString, dr.Item("DateCreated").ToString, dr.Item("RowStatus") <> 1)
                    Me.Items.Add(li)
                End If
            Loop

            'reader is closed explicitly because Command isn't used again before going out of scope 
            dr.Close()
            cm.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            cn.Dispose()
        End Try
    End Sub

#End Region

#Region " The ListView should handle its own events. "

    ''' <summary>
    ''' Any access checks happen inside OpenSelectedItem. If nothing is selected, the double-click
    ''' only resets the cursor.
    ''' </summary>
    Private Sub lvForm_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        ' Only three node types use this ListView. 
        '   Folder Types== Study,MultiForm,Document
        ' Documents can be opened if active study, not read only and locked is false  
        ' Study or MultiForms can be opened if active study or has access to the institution originating folder (for home institution)
        OpenSelectedItem()
    End Sub

    Private Sub lvForm_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        ' Only file drops get the Copy effect. Any other data keeps the effect at None, so the
        ' DragDrop event is not raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvForm_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        ' Checks the same conditions Open used to set AllowDrop before anything is imported.
        If _activeStudy And _caseID > 0 Then
            If CanAccess() And _userCaseAccessPermission > CaseAccessPermissions.ReadOnly Then
                Try
                    ' FileDrop data is an array of paths, and only the first one is imported. Any
                    ' other files in a multi-file drop are ignored.
                    Dim filename As String = e.Data.GetData(DataFormats.FileDrop).GetValue(0).ToString()
                    ImportAFile(filename)
                Catch ex As Exception
                    CSError.CSErrorHandler.Show(ex)
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clicking the same header again toggles its direction, detected by the "&gt; " prefix the
    ''' previous click added. Clicking a different header starts ascending. Example: "Name" becomes
    ''' "&gt; Name" (ascending), then "&lt; Name" (descending), then "&gt; Name" again. A new
    ''' ListViewComparer for the clicked column index then sorts the rows.
    ''' </summary>
    Private Sub lvForm_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles Me.ColumnClick
        With Columns(e.Column)
            ' Get the new sorting column. 
            Dim sort_order As SortOrder
            ' m_SortingColumn is Nothing only before the first header click. In that case there is
            ' no old prefix to strip.
            If m_SortingColumn Is Nothing Then
                ' New column. sort ascending. 
                sort_order = SortOrder.Ascending
            Else
                ' See if this is the same column. 
                If .Equals(m_SortingColumn) Then
                    ' Same column. Switch the sort order. 
                    If m_SortingColumn.Text.StartsWith("> ") Then
                        sort_order = SortOrder.Descending
                    Else
                        sort_order = SortOrder.Ascending
                    End If
                Else
                    ' New column. sort ascending. 
                    sort_order = SortOrder.Ascending
                End If

                ' Remove the old sort indicator.            
                m_SortingColumn.Text = _
                    m_SortingColumn.Text.Substring(2)
            End If

            ' Display the new sort order.            
            m_SortingColumn = Columns(e.Column)
            ' The prefix is added after the old one is removed, so when the same header is clicked
            ' twice its text never carries two prefixes.
            If sort_order = SortOrder.Ascending Then
                .Text = "> " & .Text
            Else
                .Text = "< " & .Text
            End If

            ' Create a comparer.
            Me.ListViewItemSorter = New ListViewComparer( _
                e.Column, sort_order)

            ' Sort.            
            Me.Sort()
        End With
    End Sub

    ''' <summary>
    ''' Delete goes straight to DeleteSelectedItem, which handles an empty selection itself. Enter
    ''' opens an item only when one is selected.
    ''' </summary>
    Private Sub lvForm_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.Delete Then
            DeleteSelectedItem()
        ElseIf e.KeyCode = Keys.Enter Then
            If SelectedItems.Count > 0 Then OpenSelectedItem()
        End If
    End Sub

    Private Sub lvForm_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
    End Sub

#End Region

#Region " Patient Forms and Documents - Data Access "

    ''' <summary>
    ''' Uses the same permission gate as drag and drop, then shows a single-file open dialog.
    ''' Cancelling the dialog, or getting back an empty name, imports nothing.
    ''' </summary>
    Public Sub ImportFile()
        If _activeStudy And _caseID > 0 Then
            If CanAccess() And _userCaseAccessPermission > CaseAccessPermissions.ReadOnly Then
                Dim openFileDlg As New OpenFileDialog() With {.Multiselect = False}
                If openFileDlg.ShowDialog() = DialogResult.OK Then
                    Dim fileName As String = openFileDlg.FileName
                    If fileName.Length > 0 Then
                        ImportAFile(fileName)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports one file into the current case after three checks. The file must exist (otherwise a
    ''' beep), CheckPtDocExists must allow it, and files over the size limit get a warning and are
    ''' skipped. After a successful import the list is reloaded so the new document appears.
    ''' </summary>
    Private Sub ImportAFile(ByVal fileName As String)

        Try
            Dim fi As New System.IO.FileInfo(fileName)
            If fi.Exists Then

                Dim extension As String = System.IO.Path.GetExtension(fileName)
                ' The duplicate check uses the name without its directory. GetExtension returns
                ' the extension with its leading dot, for example ".pdf".
                Dim pureName As String = System.IO.Path.GetFileName(fileName)
                If CheckPtDocExists(pureName, extension) Then
                    If fi.Length > 100000000 Then ' if the file is greater than 100MB then warn the user and skip it. 
                        MsgBox(My.Resources.B019, MsgBoxStyle.Exclamation, My.Resources.B020)
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        Try
                            ' The patient ID comes from g_PatientInfo, not from the _patientID
                            ' copied from the node. The wait cursor is restored in Finally even if
                            ' the import fails.
                            PtDocument.ImportDocument(g_PatientInfo.PatientID, _caseID, fileName, g_ConnectionString, g_UserID, g_HomeInstitutionID)
                            RefreshListView()
                        Catch ex As Exception
                            CSError.CSErrorHandler.Show(ex)
                        Finally
                            Me.Cursor = Cursors.Default
                        End Try
                    End If
                End If
            Else
                Beep()
            End If
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Returns True when the import may go ahead. That happens either when no document with this
    ''' name and extension exists for the case, or when one does and the user answers Yes to the
    ''' prompt built from the file name. It returns False only on No.
    ''' </summary>
    Private Function CheckPtDocExists(ByVal fileName As String, ByVal extension As String) As Boolean

        Dim result As Boolean = PtDataAdaptor.PtDocument.IsDocumentExists(_caseID, fileName, extension, g_ConnectionString)

        If result Then
            If MsgBox(String.Format(My.Resources.B022, fileName), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                result = True
                ' go ahead and store the file 
            Else
                result = False
            End If
        Else
            result = True

        End If
        Return result

    End Function

    ''' <summary>
    ''' Reloads the rows for the current folder type from the stored context. The columns and any
    ''' header sort indicator are kept, and a Root folder simply stays empty.
    ''' </summary>
    Public Sub RefreshListView()
        Me.Items.Clear()
        Select Case _folderType
            Case FolderTypes.StudyFolder
                PopulateStudyFolder()
            Case FolderTypes.MultipleFormFolder
                PopulateMultipleFormFolder()
            Case FolderTypes.DocumentFolder
                PopulateOtherDocuments()
        End Select

        If Me.View = View.Details Then
            If Items.Count > 0 Then
                AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            Else
                AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the first selected item. Forms get MultipleForm set from the folder type, open with
    ''' the DataReview flag, and the list is reloaded afterwards so status images change after a
    ''' save or lock. Documents open through the item and are not reloaded. When CanAccess fails, a
    ''' message is shown instead.
    ''' </summary>
    Public Sub OpenSelectedItem()

        If Not SelectedItems Is Nothing AndAlso SelectedItems.Count > 0 Then
            If CanAccess() Then
                Me.Cursor = Cursors.WaitCursor
                Select Case _folderType
                    Case FolderTypes.StudyFolder, FolderTypes.MultipleFormFolder
                        ' Example: FullControl on an inactive study still opens read-only, and
                        ' ReadOnly permission on an active study opens read-only too.
                        Dim readOnly_ As Boolean = (_userCaseAccessPermission = CaseAccessPermissions.ReadOnly)
                        If Not _activeStudy Then
                            readOnly_ = True
                        End If
                        With CType(Me.SelectedItems(0), FormListViewItem)
                            .MultipleForm = (_folderType = PatientExplorer.PtFormListView.FolderTypes.MultipleFormFolder)
                            .OpenForm(readOnly_, DataReview)
                            RefreshListView()
                        End With
                    Case FolderTypes.DocumentFolder
                        'Open the document with a view. 
                        CType(Me.SelectedItems(0), DocListViewItem).OpenDoc()
                End Select
            Else
                MsgBox(My.Resources.B023, MsgBoxStyle.Information)
            End If
        End If
        ' Runs on every path, including an empty selection and a denied access, so the wait cursor
        ' never stays on.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only saved forms (FormID above zero) can be deleted, and an empty slot just beeps. A
    ''' non-admin with a locked form gets no action and no beep. A locked document beeps, and the
    ''' list is reloaded in both document cases.
    ''' </summary>
    Public Sub DeleteSelectedItem()

        If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then
            If CanDelete() Then
                Select Case _folderType
                    Case FolderTypes.StudyFolder, FolderTypes.MultipleFormFolder
                        With CType(SelectedItems(0), FormListViewItem)
                            If .FormID > 0 Then
                                If g_UserInfo.UserType = UserTypes.Admin Then ' admins can delete locked forms. 
                                    .DeleteForm()
                                    RefreshListView()
                                Else
                                    If Not .FormLocked Then
                                        .DeleteForm()
                                        RefreshListView()
                                    End If
                                End If
                            Else
                                Beep()
                            End If
                        End With
                    Case FolderTypes.DocumentFolder
                        With CType(SelectedItems(0), DocListViewItem)
                            If Not .Locked Then
                                .Delete()
                            Else
                                Beep()
                            End If
                        End With
                        RefreshListView()
                End Select
            Else
                MsgBox(My.Resources.B023, MsgBoxStyle.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires an active study. Admins pass whatever their case permission. Others need
    ''' FullControl plus either Superuser access level, or Institution access level with the folder
    ''' at their home institution. Example: an Institution-level user with FullControl is refused
    ''' for a folder belonging to another institution.
    ''' </summary>
    Public Function CanDelete() As Boolean
        Dim result As Boolean = False
        If _activeStudy Then
            'Added permission override for admin. 12/05/2017
            If g_UserInfo.UserType = UserTypes.Admin Then
                result = True
            Else
                If _userCaseAccessPermission = CaseAccessPermissions.FullControl Then
                    Select Case g_UserInfo.AccessLevel
                        Case AccessLevels.Institution
                            If _institutionID = g_HomeInstitutionID Then
                                result = True
                            End If
                        Case AccessLevels.Superuser
                            result = True

                    End Select
                End If
            End If

        End If
        Return result

    End Function

    ''' <summary>
    ''' Follows the same flow as DeleteSelectedItem for forms: a saved form is required, and only
    ''' admins can rename a locked one. Documents are renamed with no lock check, and the list is
    ''' then reloaded.
    ''' </summary>
    Public Sub RenameSelectedItem()

        If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then
            If CanRename() Then
                Select Case _folderType
                    Case FolderTypes.StudyFolder, FolderTypes.MultipleFormFolder
                        With CType(SelectedItems(0), FormListViewItem)
                            If .FormID > 0 Then
                                If g_UserInfo.UserType = UserTypes.Admin Then
                                    .RenameForm()
                                    RefreshListView()
                                Else
                                    If Not .FormLocked Then
                                        .RenameForm()
                                        RefreshListView()
                                    End If
                                End If
                            Else
                                Beep()
                            End If
                        End With
                    Case FolderTypes.DocumentFolder
                        CType(SelectedItems(0), DocListViewItem).Rename()
                        RefreshListView()
                End Select
            Else
                MsgBox(My.Resources.B023, MsgBoxStyle.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies exactly the same rule as CanDelete, but as a separate function, so changing one rule
    ''' does not change the other.
    ''' </summary>
    Public Function CanRename() As Boolean
        Dim result As Boolean = False
        If _activeStudy Then
            'Added permission override for admin. 12/05/2017
            If g_UserInfo.UserType = UserTypes.Admin Then
                result = True
            Else
                If _userCaseAccessPermission = CaseAccessPermissions.FullControl Then
                    Select Case g_UserInfo.AccessLevel
                        Case AccessLevels.Institution
                            If _institutionID = g_HomeInstitutionID Then
                                result = True
                            End If
                        Case AccessLevels.Superuser
                            result = True

                    End Select
                End If
            End If

        End If
        Return result

    End Function

    ''' <summary>
    ''' Runs without any permission or active-study check, unlike the other item actions.
    ''' </summary>
    Public Sub ShowSelectedItemProperites()

        If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then
            Select Case _folderType
                Case FolderTypes.StudyFolder, FolderTypes.MultipleFormFolder
                    CType(SelectedItems(0), FormListViewItem).ShowFormProperites()
                Case FolderTypes.DocumentFolder
                    CType(SelectedItems(0), DocListViewItem).ShowProperties()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Locks the first selected form or document only when it is currently unlocked, then reloads
    ''' the list. This method makes no permission check of its own.
    ''' </summary>
    Public Sub LockSelectedForm()

        'Bad Name... It really locks/unlocks documents and forms. 
        If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then
            If _folderType = FolderTypes.MultipleFormFolder Or _folderType = FolderTypes.StudyFolder Then
                With CType(SelectedItems(0), FormListViewItem)
                    If Not .FormLocked Then
                        .Lock()
                        RefreshListView()
                    End If
                End With
            ElseIf _folderType = FolderTypes.DocumentFolder Then
                With CType(SelectedItems(0), DocListViewItem)
                    If Not .Locked Then
                        .LockDoc()
                        RefreshListView()
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' The reverse of LockSelectedForm: acts only on a locked item, then reloads the list, again
    ''' with no permission check of its own.
    ''' </summary>
    Public Sub UnlockSelectedForm()

        'Bad Name... It really locks/unlocks documents and forms. 
        If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 Then
            If _folderType = FolderTypes.MultipleFormFolder Or _folderType = FolderTypes.StudyFolder Then
                With CType(SelectedItems(0), FormListViewItem)
                    If .FormLocked Then
                        .Unlock()
                        RefreshListView()
                    End If
                End With
            ElseIf _folderType = FolderTypes.DocumentFolder Then
                With CType(SelectedItems(0), DocListViewItem)
                    If .Locked Then
                        .UnlockDoc()
                        RefreshListView()
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refuses access when the case permission is NoAccess. Otherwise it grants access only to
    ''' Superusers, or to Institution-level users whose home institution owns the folder. There is
    ''' no admin exception here, and any other access level is refused. Example: an
    ''' Institution-level user whose home is 5 gets False for a folder whose _institutionID is 7.
    ''' </summary>
    Public Function CanAccess() As Boolean
        Dim result As Boolean = False
        If _userCaseAccessPermission <> CaseAccessPermissions.NoAccess Then
            Select Case g_UserInfo.AccessLevel
                Case AccessLevels.Institution
                    If _institutionID = g_HomeInstitutionID Then
                        result = True
                    End If
                Case AccessLevels.Superuser
                    result = True
            End Select
        End If
        Return result
    End Function

#End Region

End Class
