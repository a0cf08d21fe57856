Imports System.Data.SqlClient
Imports System.IO
Imports SeldaRel
Imports Xunit

' The views share g_connectionString and WinForms state: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The data dictionary window and its views over a small dictionary (categories Vitals and Labs,
''' three items, a CRF form of two pages) in the scratch database seldarel_tests, through the stand-in.
''' </summary>
Public Class DataDictionaryTests

    ''' <summary>
    ''' The tests point at a scratch database that the shared constructor creates and fills.
    ''' </summary>
    Private Const ConnectionString As String = "Data Source=127.0.0.1;User ID=sa;Password=sa;Connect Timeout=5;Initial Catalog=seldarel_tests"

    ''' <summary>
    ''' This runs once before the first test: it creates the database if it is missing, then
    ''' recreates each table and procedure, so each run starts from the same three items and two
    ''' categories.
    ''' </summary>
    Shared Sub New()
        ' The catalog name is removed from the connection, because the database may not exist yet.
        Using cn As New SqlConnection(ConnectionString.Replace("seldarel_tests", "")), cmd As New SqlCommand("CREATE DATABASE IF NOT EXISTS seldarel_tests", cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' Vitals' NextID of 7004 follows items 7001 to 7003, and Labs starts at 100, the L100 the
        ' new-item test expects. usp_GetElementsInAPage puts item 7003 alone on page 32003 and the
        ' other two on 32002. usp_AddOrUpdateDataDictionItem turns an ID of -1 into the highest ID
        ' plus one.
        For Each statement As String In {
            "CREATE OR REPLACE TABLE DDCategories (CategoryID int, `Desc` varchar(50), CatAbbrev varchar(5), NextID int)",
            "INSERT INTO DDCategories VALUES (1, 'Vitals', 'V', 7004), (2, 'Labs', 'L', 100)",
            "CREATE OR REPLACE TABLE DDItems (ID int PRIMARY KEY, CCode varchar(10), Name varchar(100), CategoryID int)",
            "INSERT INTO DDItems VALUES (7001, 'V7001', 'Weight', 1), (7002, 'V7002', 'Weight at birth', 1), (7003, 'V7003', 'Height', 1)",
            "CREATE OR REPLACE PROCEDURE usp_GetDDCategories(ParentCatID int) SELECT * FROM DDCategories WHERE IFNULL(ParentCatID, 0) = 0 ORDER BY CategoryID",
            "CREATE OR REPLACE PROCEDURE usp_GetCategoryItems(CategoryID int) SELECT ID, Name, Name AS DataField, 'V' AS CatAbbrev FROM DDItems d WHERE d.CategoryID = CategoryID ORDER BY ID",
            "CREATE OR REPLACE PROCEDURE usp_GetItemsInACategory(CategoryID int) SELECT ID, CCode, Name FROM DDItems d WHERE d.CategoryID = CategoryID ORDER BY ID",
            "CREATE OR REPLACE PROCEDURE usp_GetDataTables() SELECT 'Vitals' AS TableName",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemsByDBTable(DBTable varchar(50)) SELECT ID, CCode, Name FROM DDItems d WHERE d.CategoryID = 1 AND DBTable = 'Vitals'",
            "CREATE OR REPLACE PROCEDURE usp_GetDataTableColumns(TableName varchar(50)) SELECT 'Weight' AS ColumnName",
            "CREATE OR REPLACE PROCEDURE usp_GetDataTypes() SELECT 'Numeric' AS `Desc`, 1 AS DataTypeID UNION SELECT 'Text', 255",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByName(Name varchar(100)) SELECT ID FROM DDItems d WHERE d.Name = Name",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemIDByCCode(CCode varchar(10)) SELECT ID FROM DDItems d WHERE d.CCode = CCode",
            "CREATE OR REPLACE PROCEDURE usp_AddOrUpdateDataDictionItem(ID int, Name varchar(100), CategoryID int, ControlName varchar(50), DataField varchar(50), " &
                "CCode varchar(10), ICD10 varchar(10), `Desc` text, DBTable varchar(50), DBColumn varchar(50), Definition text, DataType int, `MinValue` varchar(20), " &
                "`MaxValue` varchar(20), MaxLength bigint, Format varchar(50), NormalValueRange varchar(50), ValueSelections text, BusinessRules text, Comments text, " &
                "CatAbbrev varchar(5), L1CatID int, Units varchar(20), Caption varchar(100), CaptionZh varchar(100), ValuesZh text) " &
                "BEGIN IF ID = -1 THEN SET ID = (SELECT MAX(d.ID) + 1 FROM DDItems d); END IF; REPLACE INTO DDItems VALUES (ID, CCode, Name, CategoryID); SELECT ID; END",
            "CREATE OR REPLACE PROCEDURE usp_UpdateDDCategoryNextID(Cat varchar(5), NewID float) UPDATE DDCategories SET NextID = NewID WHERE CatAbbrev = Cat",
            "CREATE OR REPLACE PROCEDURE usp_SearchDDItemsByCCode(SearchFor varchar(50)) SELECT ID, CCode, Name FROM DDItems WHERE CCode = SearchFor",
            "CREATE OR REPLACE PROCEDURE usp_SearchDataDictionary(SearchFor varchar(50)) SELECT ID, CCode, Name FROM DDItems WHERE Name LIKE SearchFor ORDER BY ID",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemDefinition(ID int) SELECT d.ID, Name, '' AS ControlName, Name AS DataField, '' AS `Desc`, CCode, '' AS ICD10, CategoryID, " &
                "'Vitals' AS DBTable, 'Weight' AS DBColumn, '' AS Definition, '' AS `MinValue`, '' AS `MaxValue`, 0 AS MaxLength, '' AS NormalValueRange, '' AS Units, " &
                "'' AS BusinessRules, '' AS Comments, '' AS Format, '' AS Caption, '' AS CaptionZh, '' AS ValuesZh, 'V' AS CatAbbrev, CategoryID AS L1CatID, 1 AS DataTypeID FROM DDItems d WHERE d.ID = ID",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemLookupsByItemID(ItemID int) SELECT '' AS ItemValue, '' AS `Desc`, '' AS ICD10, 0 AS SortOrder FROM DUAL WHERE 0",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemDefinitionRead(ID int) SELECT d.ID AS id, CCode, Name, 'Vitals' AS CatSubgroup, '' AS `Desc`, " &
                "'' AS Definition, 'Numeric' AS DataType, 1 AS DataTypeID, '' AS `MinValue`, '' AS `MaxValue`, '' AS NormalValueRange, '' AS Comments FROM DDItems d WHERE d.ID = ID",
            "CREATE OR REPLACE PROCEDURE usp_GetDDItemPageLocation(ItemID int) SELECT 'Vitals' AS DataCategory, 'TAVI' AS StudyType, 'Baseline' AS FormName, 'Weight' AS DataFieldName FROM DUAL WHERE 0",
            "CREATE OR REPLACE PROCEDURE usp_GetCodeAppliedStudies(Code varchar(10)) SELECT 'TAVI' AS CaseTypeName",
            "CREATE OR REPLACE PROCEDURE usp_GetCRFs() SELECT 1 AS ID, 'TAVI' AS Name, '1.0' AS Version",
            "CREATE OR REPLACE PROCEDURE usp_GetCRFForms(CRFID int) SELECT 5 AS FormTypeID, 'Baseline' AS FormName",
            "CREATE OR REPLACE PROCEDURE usp_GetCRFFormPages(FormTypeID int) SELECT 32002 AS PageID, 'Vitals' AS PageName UNION SELECT 32003, 'Body'",
            "CREATE OR REPLACE PROCEDURE usp_GetElementsInAPage(PageID int) SELECT ID, Name FROM DDItems WHERE (PageID = 32003) = (ID = 7003) ORDER BY ID"}
            ' Each statement runs on its own connection, with no batching and no shared state
            ' between them.
            Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(statement, cn)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Searches all descendants for the name and casts the first match; a missing name throws an
    ''' index error.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Shows the control in a form, as the data dictionary window hosts it.</summary>
    Private Shared Function Host(ctl As Control) As Form
        ' Docking the control into a sized, shown form creates its handle and lays it out as it
        ' would be inside the data dictionary window.
        Dim frm As New Form With {.Size = New Size(900, 700)}
        ctl.Dock = DockStyle.Fill
        frm.Controls.Add(ctl)
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub TheProgramsEditLevelsDecideWhatTheItemViewLetsYouEdit()
        Dim view As New DDItemView()
        ' AllRead is the widest level tested: both the code box and Save stay enabled.
        view.EditLevel = DDItemView.EditLevels.AllRead
        Assert.True(Find(Of TextBox)(view, "txtCCode").Enabled)
        Assert.True(Find(Of Button)(view, "btnSave").Enabled)

        ' SameInstitution locks the code but keeps the definition editable, and IndividualItem
        ' then locks the definition as well.
        view.EditLevel = DDItemView.EditLevels.SameInstitution
        Assert.False(Find(Of TextBox)(view, "txtCCode").Enabled)
        Assert.True(Find(Of TextBox)(view, "txtDefinition").Enabled)

        view.EditLevel = DDItemView.EditLevels.IndividualItem
        Assert.False(Find(Of TextBox)(view, "txtDefinition").Enabled)
        ' ReadOnly and None are the same enum value, so code may test either one.
        Assert.Equal(DDItemView.EditLevels.ReadOnly, DDItemView.EditLevels.None)

        ' Adding an item needs full control.
        Dim dd As New DDViewer With {.EditLevel = DDItemView.EditLevels.None}
        ' Without edit rights, AddNew is expected to leave the viewer on its root view rather than
        ' open a blank item.
        dd.AddNew()
        Assert.Equal(DDViewer.ViewTypes.Root, dd.ViewType)
    End Sub

    <Fact>
    Public Sub TheWindowOpensOnTheCategoryTreeAndLoadsItemsOnExpand()
        ' UserID 10 is above the limit for the View menu, which the last assertion checks is
        ' hidden.
        Using frm As New DataDictionaryForm With {.ConnectionString = ConnectionString, .UserID = 10,
                                                  .EditLevel = DDItemView.EditLevels.IndividualItem}
            frm.Show()
            Dim tree = Find(Of TreeView)(Find(Of DDViewer)(Find(Of DataDictionaryViewer)(frm, "ctlDDViewer"), "ctlDdViewer"), "tvCategory")
            ' The tree fills only after the form is shown, so this loop pumps messages until the
            ' root node appears or ten seconds pass.
            Dim until = Now.AddSeconds(10)
            Do While tree.Nodes.Count = 0 AndAlso Now < until
                Application.DoEvents()
            Loop
            Dim root = tree.Nodes(0)
            Assert.Equal("Data Dictionary", root.Text)
            ' Both seeded categories sit under the root node, in the order usp_GetDDCategories
            ' returns them.
            Assert.Equal(2, root.Nodes.Count)
            Dim vitals = root.Nodes(0)
            Assert.Equal("Vitals", vitals.Text)
            ' Expanding the node loads the category's items, in ID order, from the database.
            vitals.Expand()
            Assert.Equal({"Weight", "Weight at birth", "Height"}, vitals.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.False(Find(Of MenuStrip)(frm, "MenuStrip1").Items(2).Visible, "the View menu is for UserID < 5")
        End Using
    End Sub

    <Fact>
    Public Sub SearchOpensTheOnlyHitAndOffersAChoiceAmongSeveral()
        Dim viewer As New DataDictionaryViewer With {.ConnectionString = ConnectionString, .EditLevel = DDItemView.EditLevels.None}
        Using Host(viewer)
            Dim dd = Find(Of DDViewer)(viewer, "ctlDdViewer")
            ' The lower-case code still matches V7001, so the single hit opens directly without
            ' any picker.
            viewer.Search("v7001")
            Assert.Equal(7001, dd.CurrentDDItemID)
            Assert.Equal("V7001: Weight", Find(Of DDItemReader)(dd, "ctlReader").ItemName)

            ' Two items hold "weight": the picker offers both, the second is chosen.
            Dim offered As Integer
            ' The picker is modal, so this timer finds it and answers it while Search waits.
            Dim pick As New Timer With {.Interval = 50}
            AddHandler pick.Tick, Sub()
                                      Dim picker = Application.OpenForms.OfType(Of DDItemPickerForm)().FirstOrDefault()
                                      If picker Is Nothing Then Return
                                      pick.Stop()
                                      Dim grid = picker.Controls.OfType(Of DataGridView)().First()
                                      offered = grid.RowCount
                                      ' The second row is item 7002, and it is confirmed through
                                      ' the form's accept button.
                                      grid.CurrentCell = grid.Rows(1).Cells(0)
                                      DirectCast(picker.AcceptButton, Button).PerformClick()
                                  End Sub
            pick.Start()
            ' Two names contain weight, so this search is expected to bring up the picker.
            viewer.Search("weight")
            Assert.Equal(2, offered)
            Assert.Equal(7002, dd.CurrentDDItemID)
        End Using
    End Sub

    <Fact>
    Public Sub TheTableViewListsTheItemsStoredInTheChosenTable()
        Dim viewer As New DataDictionaryViewer With {.ConnectionString = ConnectionString}
        Using Host(viewer)
            viewer.ViewType = DataDictionaryViewer.ViewTypes.DBTable
            Dim tables = Find(Of DataTableView)(viewer, "ctlDataTableView")
            Find(Of ListBox)(tables, "lstTables").SelectedItem = "Vitals"
            ' The table procedure returns all three category 1 items for Vitals, hence three rows.
            Assert.Equal(3, Find(Of DataGridView)(tables, "DataGridView1").RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub ThePageLayoutViewFindsAnItemOnItsPage()
        Dim viewer As New DataDictionaryViewer With {.ConnectionString = ConnectionString, .EditLevel = DDItemView.EditLevels.None}
        Using Host(viewer)
            viewer.ViewType = DataDictionaryViewer.ViewTypes.PageLayout
            Dim layout = Find(Of PageLayoutViewer)(viewer, "ctlPageLayout")
            ' Item 7003 is the only element on page Body, so opening it must select its node under
            ' that page.
            layout.OpenItem(7003)
            Dim node = Find(Of TreeView)(layout, "tvCategory").SelectedNode
            Assert.IsType(Of DataItemTreeNode)(node)
            Assert.Equal("Body", node.Parent.Text)
            Assert.Equal(PageLayoutViewer.ViewTypes.Element, layout.ViewType)
            Assert.Equal("V7003: Height", Find(Of DDItemReader)(layout, "ctlReader").ItemName)
        End Using
    End Sub

    <Fact>
    Public Sub ANewItemTakesTheNextCodeOfItsCategoryAndMovesItOn()
        ' AllRead allows adding and saving items.
        Dim viewer As New DataDictionaryViewer With {.ConnectionString = ConnectionString, .EditLevel = DDItemView.EditLevels.AllRead}
        Using Host(viewer)
            viewer.ViewType = DataDictionaryViewer.ViewTypes.Category
            Dim dd = Find(Of DDViewer)(viewer, "ctlDdViewer")
            ' Opening an item before adding leaves Weight in the column box, which the last
            ' assertion checks is restored.
            dd.OpenItem(7001)
            viewer.AddNewItem()
            Dim view = Find(Of DDItemView)(viewer, "ctlDefinition")
            Find(Of TextBox)(view, "txtName").Text = "Creatinine"
            ' Category 2 is Labs, so the code dialog is expected to offer Labs' next code.
            Find(Of ComboBox)(view, "cboCategory").SelectedValue = 2

            ' The code dialog is modal, so the timer picks its second choice and accepts it.
            Dim pick As New Timer With {.Interval = 50}
            AddHandler pick.Tick, Sub()
                                      Dim dlg = Application.OpenForms.OfType(Of NewCodeDialog)().FirstOrDefault()
                                      If dlg Is Nothing Then Return
                                      pick.Stop()
                                      dlg.Controls.OfType(Of ComboBox)().First().SelectedIndex = 1
                                      DirectCast(dlg.AcceptButton, Button).PerformClick()
                                  End Sub
            pick.Start()
            Find(Of Button)(view, "btnNew").PerformClick()
            ' Labs has the abbreviation L and NextID 100, which gives the code L100.
            Assert.Equal("L100", Find(Of TextBox)(view, "txtCCode").Text)

            Assert.True(view.Save())
            Using cn As New SqlConnection(ConnectionString),
                  cmd As New SqlCommand("SELECT CONCAT(d.Name, ' ', d.CategoryID, ' ', c.NextID) FROM DDItems d, DDCategories c WHERE d.CCode = 'L100' AND c.CatAbbrev = 'L'", cn)
                cn.Open()
                Assert.Equal("Creatinine 2 101", cmd.ExecuteScalar())
            End Using
            ' The next item on Weight's column shows it again after the blank new item.
            dd.OpenItem(7003)
            Assert.Equal("Weight", Find(Of ComboBox)(view, "cboColumnName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheCategoryListingGoesToExcel()
        ' AllowCopy is set so the viewer may export the listing.
        Dim viewer As New DataDictionaryViewer With {.ConnectionString = ConnectionString, .AllowCopy = True}
        Using Host(viewer)
            viewer.ViewType = DataDictionaryViewer.ViewTypes.Category
            Dim dd = Find(Of DDViewer)(viewer, "ctlDdViewer")
            ' Vitals is opened and shown at level 2, the item listing that gets exported.
            Find(Of CategoryView)(dd, "ctlCatView").OpenCategoryByID(1, "Vitals")
            dd.ViewType = DDViewer.ViewTypes.Level2
            ' Starting one second early allows for timestamp resolution, so a file written just
            ' now still counts as new.
            Dim started = Date.Now.AddSeconds(-1)
            viewer.ToExcel()
            ' The export is expected as CSV files in the temp folder named with this process's ID;
            ' the newest one written since the start is the sheet under test.
            Dim sheet = New DirectoryInfo(Path.GetTempPath()).GetFiles($"Excel-{Process.GetCurrentProcess().Id}-Book*-Sheet1.csv").
                Where(Function(f) f.LastWriteTime >= started).OrderBy(Function(f) f.LastWriteTime).Last()
            Dim lines = File.ReadAllLines(sheet.FullName)
            ' The header row comes first, then the items in ID order, so index 2 is the second
            ' item.
            Assert.Equal("ID,CCode,Name", lines(0))
            Assert.Equal("7002,V7002,Weight at birth", lines(2))
        End Using
    End Sub

End Class
