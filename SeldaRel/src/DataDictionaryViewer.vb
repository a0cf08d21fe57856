' A container control that shows one of three child views at a time: a category tree
' (ctlDdViewer), a table grid (ctlDataTableView) and a page layout (ctlPageLayout). Changing
' ViewType docks and shows the chosen view and hides the others. Toolbar searches pick a stored
' procedure from the shape of the text, then open the matching item in the category view. Export
' either hands off to the active view or builds an Excel workbook with one sheet per database
' table. State shared across all of this: _viewType, _folderPanelWidth, _allowCopy and the global
' g_connectionString; the export button is re-evaluated through CanExport after each change.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

Public Class DataDictionaryViewer

    Public Enum ViewTypes
        None
        Category
        DBTable
        PageLayout
        ViewOnly
    End Enum

    Private _viewType As ViewTypes = ViewTypes.None
    ''' <summary>
    ''' Last known folder-panel splitter width, handed from the outgoing view to the incoming one so
    ''' the width carries across view switches.
    ''' </summary>
    Private _folderPanelWidth As Integer
    Private _allowCopy As Boolean

    '''<summary>
    ''' Property AllowCopy
    ''' </summary>
    Public Property AllowCopy As Boolean
        Get
            Return _allowCopy
        End Get
        Set
            _allowCopy = Value
            ' The export button depends on both the copy permission and the current view, so it is
            ' recomputed here as well as being pushed down to each child view.
            tsbtnExcel.Enabled = CanExport()
            ctlPageLayout.AllowCopy = Value
            ctlDdViewer.AllowCopy = Value
            ctlDataTableView.AllowCopy = Value
        End Set
    End Property
    ''' <summary>
    ''' Property FolderPanelWidth
    ''' </summary>
    Public Property FolderPanelWidth() As Integer
        Get
            ' Reads the splitter of the visible Category or PageLayout view first, so the width
            ' returned reflects any dragging since the last switch.
            GetActiveControlSplitDistance()
            Return _folderPanelWidth
        End Get
        Set
            _folderPanelWidth = Value
            ctlDdViewer.FolderPanelWidth = Value
            ctlPageLayout.FolderPanelWidth = Value
        End Set
    End Property
    ''' <summary>
    ''' Property ConnectionString
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return g_connectionString
        End Get
        Set
            g_connectionString = Value
        End Set
    End Property
    ''' <summary>
    ''' Property EditLevel
    ''' </summary>
    Public Property EditLevel As SeldaRel.DDItemView.EditLevels
        Get
            Return ctlDdViewer.EditLevel
        End Get
        Set
            ctlDdViewer.EditLevel = Value
            ctlPageLayout.EditLevel = Value
            ' The Add menu is shown only for FullControl; any other level hides it.
            Select Case Value
                Case DDItemView.EditLevels.DefinitionOnly
                    mnuAdd.Visible = False
                Case DDItemView.EditLevels.FullControl
                    mnuAdd.Visible = True
                Case DDItemView.EditLevels.ReadOnly
                    mnuAdd.Visible = False
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Property FullView
    ''' </summary>
    ''' <remarks>
    ''' The property when set to true shows all slevant contents of a DDItem.
    ''' Specifically, it show parent items and versions
    ''' </remarks>
    Public WriteOnly Property FullView() As Boolean
        Set
            ctlDdViewer.FullView = Value
        End Set
    End Property
    ''' <summary>
    ''' Property ViewType
    ''' </summary>
    Public Property ViewType As ViewTypes
        Get
            Return _viewType
        End Get
        Set
            ' Assigning the current value does nothing, so re-selecting the same view neither
            ' redocks nor refreshes it.
            If _viewType <> Value Then
                _viewType = Value
                ' Init visibiity and Dock property on all views
                Select Case Value
                    Case ViewTypes.Category
                        With ctlDataTableView
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlPageLayout
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlDdViewer
                            .Dock = DockStyle.Fill
                            .Visible = True
                            .BringToFront()
                            .FolderPanelWidth = _folderPanelWidth
                            ' The tree is reloaded on every switch into the category view, not
                            ' only the first time.
                            .RefreshTree()
                        End With
                        tsbtnExcel.Enabled = CanExport()


                    Case ViewTypes.DBTable
                        With ctlDdViewer
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlPageLayout
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlDataTableView
                            .Dock = DockStyle.Fill
                            .BringToFront()
                            ' The table view is opened while still hidden and is made visible
                            ' afterwards.
                            .Open()
                            .Visible = True
                        End With
                        tsbtnExcel.Enabled = CanExport()

                    Case ViewTypes.PageLayout
                        With ctlDdViewer
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlDataTableView
                            .Dock = DockStyle.None
                            .Visible = False
                        End With
                        With ctlPageLayout
                            .Dock = DockStyle.Fill
                            .Visible = True
                            .FolderPanelWidth = _folderPanelWidth
                            .BringToFront()
                            .RefreshTree()
                        End With
                        tsbtnExcel.Enabled = CanExport()

                    ' None and ViewOnly show no child view, so export is switched off.
                    Case Else
                        tsbtnExcel.Enabled = False
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' Sub ToExcel
    ''' </summary>
    Public Sub ToExcel()
        ' The wait cursor is put back in Finally, even when the child export throws; an exception
        ' raised here is caught and not reported.
        Cursor = Cursors.WaitCursor
        Try
            Select Case _viewType
                Case ViewTypes.Category
                    ctlDdViewer.ToExcel()
                Case ViewTypes.DBTable
                    ctlDataTableView.ToExcel()
                Case ViewTypes.PageLayout
                    ctlPageLayout.ToExcel()
            End Select
        Catch ex As Exception
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Sub RePopulate
    ''' </summary>
    Public Sub RePopulate()
        ' Only the category view reloads; in the other views this call does nothing.
        If _viewType = ViewTypes.Category Then
            ctlDdViewer.RefreshTree()
            tsbtnExcel.Enabled = CanExport()
        End If
    End Sub
    ''' <summary>
    ''' Function CanExport
    ''' </summary>
    Private Function CanExport() As Boolean
        ' With copying disallowed, export is always off. In Category the tree decides, for example
        ' whether it has something to export; any other view type returns True.
        If _allowCopy Then
            If _viewType = ViewTypes.Category Then
                Return ctlDdViewer.CanExport()
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sub AddNewItem
    ''' </summary>
    Public Sub AddNewItem()
        If _viewType = ViewTypes.Category Then
            ctlDdViewer.AddNew()
            tsbtnExcel.Enabled = CanExport()
        End If
    End Sub
    ''' <summary>
    ''' Sub Search
    ''' </summary>
    ''' <remarks>Perform searches depending on the formal of searchFor string:
    ''' + control name search if searchFor ends in "txt" or "chk"
    ''' + ccode if value matchs the ccode standard
    ''' + ICD10 if value matchs the ICD-10 standard
    ''' + general seach for other cases
    ''' </remarks>
    Public Sub Search(searchFor As String)
        ' Empty input runs no query but still re-evaluates the export button below.
        If searchFor.Length > 0 Then
            Dim spName As String = String.Empty
            If IsCCode(searchFor) Then
                spName = "usp_SearchDDItemsByCCode"
            ElseIf IsICD10Code(searchFor) Then
                spName = "usp_GetDDItemIDByICD10Code"
            End If
            ' Control-name prefixes are checked only when neither code pattern matched, and
            ' StartsWith is applied to the lower-cased text, so "txtName" or "CHKBox" both
            ' qualify.
            If spName.Length = 0 AndAlso (searchFor.ToLower.StartsWith("txt") Or searchFor.ToLower.StartsWith("ctl") Or searchFor.ToLower.StartsWith("chk")) Then
                spName = "usp_SearchDDItemsByControlName"
            End If

            If spName.Length = 0 Then
                ' Free text is wrapped in SQL wildcards unless already present, e.g. "fever"
                ' becomes "%fever%" and "%fever" becomes "%fever%".
                spName = "usp_SearchDataDictionary"
                If Not searchFor.StartsWith("%") Then searchFor = "%" & searchFor
                If Not searchFor.EndsWith("%") Then searchFor = searchFor & "%"
            End If

            ' DoSearch returns 0 for no rows, a cancelled picker, a failed query or an empty
            ' connection string; each of these leads to the message below.
            Dim Id As Integer = DoSearch(spName, searchFor)
            If Id > 0 Then
                ViewType = ViewTypes.Category
                ctlDdViewer.OpenItem(Id)
            Else
                MsgBox("No match found!", vbInformation)
            End If
        End If

        tsbtnExcel.Enabled = CanExport()

    End Sub

    Private Function IsCCode(strValue As String) As Boolean
        ' Only strings shorter than six characters are tested, and the text is upper-cased first.
        ' For example "ab123" becomes "AB123" and matches; "A1234" matches the four-digit
        ' alternative; "ABCD123" is rejected by length.
        Const pattern = "^[A-Z]+\d{3}$|^[A-Z]+\d{4}$|^[A-Z]{2}\d{3}$"

        If Not String.IsNullOrEmpty(strValue) And strValue.Length < 6 Then
            Dim regex As New Regex(pattern)
            Return regex.IsMatch(strValue.ToUpper)
        End If
        Return False
    End Function

    Private Function IsICD10Code(strValue As String) As Boolean
        ' Not upper-cased, so "J45" matches and "j45" does not. "J45.901" matches the dotted first
        ' form, "U07" fails because U is excluded from the letter range, and "12.5" matches the
        ' numeric second form.
        Const pattern = "^[A-TV-Z]\d{2}(\.[A-Z\d]{3})?$|^\d{1,4}\.\d{1,4}?$"

        If Not String.IsNullOrEmpty(strValue) Then
            Dim regex As New Regex(pattern)

            Return regex.IsMatch(strValue)

        End If
        Return False
    End Function
    ''' <summary>
    ''' Sub DoSearch 
    ''' </summary>
    ''' <remarks>
    ''' Perform search which return one or more DDItems using the provided store procedure.
    ''' Returns ID of the DDItem if exactly one item is found. If more than one item is found,
    ''' displays a list to allow user to select one.
    ''' </remarks>
    Private Function DoSearch(spName As String, searchFor As String) As Integer
        ' With no connection string the function reaches its end and returns the Integer default
        ' of 0.
        If g_connectionString.Length > 0 Then
            Dim cnn As New SqlConnection(g_connectionString)
            Try
                Dim sqlCmd As New SqlCommand(spName, cnn)
                sqlCmd.CommandType = CommandType.StoredProcedure
                With sqlCmd.Parameters
                    ' Every search procedure receives the same single @SearchFor parameter.
                    .Add(New SqlParameter("@SearchFor", searchFor))
                End With
                cnn.Open()
                Dim da As New SqlDataAdapter(sqlCmd)
                Dim ds As New DataSet
                da.Fill(ds)
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count = 1 Then
                        ' A single row is taken directly from its ID column, without showing the
                        ' picker.
                        Return CInt(ds.Tables(0).Rows(0)("ID"))
                    ElseIf ds.Tables(0).Rows.Count > 1 Then
                        Return SelectFromList(ds.Tables(0))
                    End If
                End If
            Catch ex As Exception
                ' After the error message the function still returns 0, and Finally closes the
                ' connection.
                MsgBox(ex.Message, vbCritical)
            Finally
                cnn.Close()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Function SelectFromList
    ''' </summary>
    ''' <remarks>
    ''' Display a list of DDItems to allow user to select 1 for viewing
    ''' </remarks>
    Private Function SelectFromList(tb As DataTable) As Integer
        ' If the dialog is closed with anything other than OK, the function returns 0, which
        ' Search treats as no match.
        Using dlg As New DDItemPickerForm
            dlg.DataSource = tb
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return dlg.SelectedID
            End If
        End Using
    End Function

    Private Sub ctlDataTableView_ItemDoubleClick(sender As Object, e As DDItemDoubleClickEventArgs) Handles ctlDataTableView.ItemDoubleClick

        ' Switching first docks and shows the category view so the item opens where it can be
        ' seen.
        ViewType = ViewTypes.Category
        ctlDdViewer.OpenItem(e.ID)

    End Sub

    Private Sub mnuAdd_Click(sender As Object, e As EventArgs) Handles mnuAdd.Click
        AddNewItem()
    End Sub

    Private Sub txtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyUp
        If e.KeyCode = Keys.Enter Then
            Search(txtSearch.Text.Trim)
        End If
    End Sub

    Private Sub tsbtnSearch_Click(sender As Object, e As EventArgs) Handles tsbtnSearch.Click
        Search(txtSearch.Text.Trim)
    End Sub

    Private Sub tsbtnSearchEx_Click(sender As Object, e As EventArgs)
        Search(txtSearch.Text.Trim)
    End Sub

    Private Sub btnCatView_Click(sender As Object, e As EventArgs) Handles btnCatView.Click
        ' The width must be read before ViewType changes, because this call reads from whichever
        ' view ViewType names at that moment. For example, a category splitter dragged to 300 is
        ' captured here, and the setter then applies 300 to the newly shown view.
        GetActiveControlSplitDistance()
        ViewType = ViewTypes.Category
        btnCatView.Checked = True
        btnTableView.Checked = False
        btnLayoutView.Checked = False
        ShowHideSearchButtons(True)
        mnuRefresh.Enabled = True
        mnuAdd.Enabled = True
        txtSearch.Enabled = True
        tsbtnSearch.Enabled = True
        lblLookingFor.Enabled = True

        tsbtnExcel.Enabled = CanExport()

    End Sub
    ''' <summary>
    ''' Sub GetActiveControlSplitDistance
    ''' </summary>
    ''' <remarks>
    ''' Getting the current SplitContainer.SplitterDistance of the current
    ''' active user control
    ''' </remarks>
    Private Sub GetActiveControlSplitDistance()
        ' DBTable has no folder panel, so leaving it keeps the previously stored width.
        Select Case ViewType
            Case ViewTypes.Category
                If ctlDdViewer.FolderPanelWidth <> _folderPanelWidth Then
                    _folderPanelWidth = ctlDdViewer.FolderPanelWidth
                End If
            Case ViewTypes.PageLayout
                If ctlPageLayout.FolderPanelWidth <> _folderPanelWidth Then
                    _folderPanelWidth = ctlPageLayout.FolderPanelWidth
                End If
        End Select
    End Sub

    Private Sub btnTableView_Click(sender As Object, e As EventArgs) Handles btnTableView.Click
        GetActiveControlSplitDistance()
        ViewType = ViewTypes.DBTable
        btnCatView.Checked = False
        btnTableView.Checked = True
        btnLayoutView.Checked = False
        ' The table view disables search, Add and Refresh but leaves them visible; the layout view
        ' hides them instead.
        mnuRefresh.Enabled = False
        mnuAdd.Enabled = False
        txtSearch.Enabled = False
        tsbtnSearch.Enabled = False
        lblLookingFor.Enabled = False

        tsbtnExcel.Enabled = CanExport()

    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click
        RePopulate()
    End Sub

    Private Sub ctlDdViewer_ViewTypeChanged(sender As Object, e As EventArgs) Handles ctlDdViewer.ViewTypeChanged
        tsbtnExcel.Enabled = CanExport()

    End Sub

    Private Sub tsbtnExcel_Click(sender As Object, e As EventArgs) Handles tsbtnExcel.Click
        ToExcel()
    End Sub
    ''' <summary>
    ''' Sub AllTablesToExcel
    ''' </summary>
    Public Sub AllTablesToExcel()
        If g_connectionString.Length > 0 Then
            Cursor = Cursors.WaitCursor
            ' Excel is made visible before the sheets are filled, so the user sees the workbook
            ' appear.
            Dim app As New Excel.Application
            app.Visible = True
            Dim book As Excel.Workbook = app.Workbooks.Add()
            ' Screen updating is off while the sheets are filled and is turned back on in Finally,
            ' even if filling stops part way.
            app.ScreenUpdating = False
            Dim index As Integer = 0
            Dim cnn As New SqlConnection(g_connectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetDataTables", cnn)
                cmd.CommandType = CommandType.StoredProcedure
                cnn.Open()
                Dim reader As SqlDataReader = cmd.ExecuteReader
                Do While reader.Read
                    ' Sheet numbers are one-based. Sheets already in the new workbook are reused
                    ' in order, and further ones are appended as tables keep arriving.
                    Dim sheet As Excel.Worksheet = GetWorksheetByIndex(book, index + 1)
                    ' The first column of each row from usp_GetDataTables is used both as the
                    ' sheet name and as the table to export.
                    Dim tableName As String = reader(0).ToString
                    sheet.Name = tableName
                    ' The overload opens its own connection per table, while this reader still
                    ' holds the first one open.
                    ToExcel(sheet, tableName)
                    index += 1
                Loop
                reader.Close()
                ' Once filling is done, the first sheet is reselected, since each
                ' GetWorksheetByIndex call selected the sheet it returned.
                book.Sheets(1).Select()
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical)
            Finally
                If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then cnn.Close()
                If app IsNot Nothing Then
                    app.ScreenUpdating = True
                    ' Releasing the references and then forcing a collection and waiting for
                    ' finalizers lets the Excel COM wrappers be freed.
                    book = Nothing : app = Nothing
                    GC.Collect() ' force final cleanup!
                    GC.WaitForPendingFinalizers()
                End If
                Cursor = Cursors.Default
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Sub ToExcel for each table
    ''' </summary>
    Private Sub ToExcel(xSheet As Excel.Worksheet, tableName As String)
        Dim cnn As New SqlConnection(g_connectionString)
        Try
            Dim sqlCmd As New SqlCommand("usp_GetDDItemsByDBTable", cnn)
            sqlCmd.CommandType = CommandType.StoredProcedure
            With sqlCmd.Parameters
                .Add(New SqlParameter("@DBTable", tableName))
            End With
            cnn.Open()
            Dim da As New SqlDataAdapter(sqlCmd)
            Dim ds As New DataSet
            da.Fill(ds)
            If ds.Tables.Count > 0 Then
                Dim tb As DataTable = ds.Tables(0)
                If tb.Rows.Count > 0 Then
                    ' Header names go in row 1. Excel cells are one-based and DataTable indexes
                    ' are zero-based, hence the minus one.
                    Dim columnCount As Integer = tb.Columns.Count
                    'Add Column Titles to Cells(1,1) 'B1,C1 
                    For Column As Integer = 1 To columnCount
                        xSheet.Cells(1, Column) = tb.Columns(Column - 1).ColumnName
                    Next
                    Dim RowCount As Integer = tb.Rows.Count
                    For row As Integer = 1 To RowCount
                        Dim ColumnCount2 As Integer = tb.Columns.Count
                        For column As Integer = 1 To ColumnCount2
                            ' Data starts in row 2, below the headers; e.g. 3 columns and 2 rows
                            ' fill A1:C1 with names and A2:C3 with values, all written as text.
                            xSheet.Cells(row + 1, column) = tb.Rows(row - 1)(column - 1).ToString()
                        Next
                    Next
                    ' An AutoFilter is placed on the header row, then columns are sized to their
                    ' content. A table with no rows leaves its sheet named but empty.
                    xSheet.Rows(1).AutoFilter()

                    xSheet.Columns.AutoFit()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        Finally
            cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Function GetWorksheetByIndex. 
    ''' </summary>
    ''' <remarks>
    ''' If the sheet index > number of sheet, add new sheets until
    ''' the sheet index is reached
    ''' </remarks>
    Public Shared Function GetWorksheetByIndex(xlWb As Object, sheetIndex As Integer) As Object

        ' An index within 1..Count selects and returns the existing sheet. Any other index,
        ' including 0, appends a sheet after the last one; e.g. index 2 on a one-sheet workbook
        ' adds a sheet named "Sheet2".
        If sheetIndex > 0 And sheetIndex <= xlWb.Worksheets.Count Then
            Dim xlSheet As Object = xlWb.Worksheets(sheetIndex)
            xlSheet.select
            Return xlWb.Worksheets(sheetIndex)

        Else
            Dim xlSheet As Object = xlWb.Worksheets.Add(after:=xlWb.Worksheets(xlWb.Worksheets.Count))
            xlSheet.Name = String.Format("Sheet{0}", sheetIndex)
            xlSheet.Select
            Return xlSheet
        End If

    End Function

    Private Sub btnLayoutView_Click(sender As Object, e As EventArgs) Handles btnLayoutView.Click
        ' Captures the splitter width from the outgoing view before the switch, as in the category
        ' handler.
        GetActiveControlSplitDistance()
        ViewType = ViewTypes.PageLayout
        btnCatView.Checked = False
        btnTableView.Checked = False
        btnLayoutView.Checked = True
        ShowHideSearchButtons(False)

        tsbtnExcel.Enabled = CanExport()

    End Sub

    Private Sub ShowHideSearchButtons(status As Boolean)
        tsbtnSearch.Visible = status
        txtSearch.Visible = status
        lblLookingFor.Visible = status
        ' Add is shown only when the search group is shown and the edit level is FullControl,
        ' matching the rule in the EditLevel setter.
        mnuAdd.Visible = status AndAlso EditLevel = DDItemView.EditLevels.FullControl
        mnuRefresh.Visible = status
        ToolStripSeparator1.Visible = status
        ToolStripSeparator2.Visible = status

    End Sub

End Class
