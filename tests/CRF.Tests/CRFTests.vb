Imports System.Data.SqlClient
Imports System.Reflection
Imports SeldaRel
Imports TAVI
Imports Xunit

''' <summary>
''' The sample CRF of db/seed/070_crf.sql, read through the SQL Server stand-in from CSPS_Training:
''' forms opened the way DataFormWindow opens them, the form map's data review and the data
''' dictionary's item editor. Needs the stand-in on 127.0.0.1,1433 (db/start.sh).
''' </summary>
Public Class CRFTests

    ''' <summary>
    ''' This string sets no Connect Timeout, so SqlClient's default of 15 seconds applies.
    ''' </summary>
    Private Const ConnectionString As String = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps"
    ''' <summary>
    ''' The form whose review rows each review test deletes both before and after it runs.
    ''' </summary>
    Private Const ReviewFormID As Integer = 900015
    ''' <summary>
    ''' The data dictionary code that the dictionary test adds. Leftovers under this code are
    ''' removed first.
    ''' </summary>
    Private Const NewCode As String = "Z9001"

    Shared Sub New()
        ' The pages come from the database, not from PageManager's cache of an earlier run.
        Dim cache = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LanleTo", "PageSettings", "En", "TAVI")
        ' The shared constructor runs once, before the class's first test. The whole cache folder,
        ' subfolders included, is removed if it exists.
        If IO.Directory.Exists(cache) Then IO.Directory.Delete(cache, True)
    End Sub

    ''' <summary>DataFormWindow's Load: the form type's settings (usp_GetFormTypeInfo), then DataForm.OpenForm.</summary>
    Private Shared Function OpenForm(formTypeID As Integer, formData As String) As DataForm
        Dim window As New DataFormWindow With {.ConnectionString = ConnectionString}
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' The private GetFormSettings fills FormTypeName, FormSettingsXML and Mutations, which the
        ' lambda below reads back through private properties.
        GetType(DataFormWindow).GetMethod("GetFormSettings", flags).Invoke(window, New Object() {formTypeID})
        Dim setting = Function(name As String) CStr(GetType(DataFormWindow).GetProperty(name, flags).GetValue(window))
        Dim form As New DataForm With {.FormType = CShort(formTypeID), .FormTypeName = setting("FormTypeName")}
        ' An empty formData opens a blank form. A saved FormData XML string opens the form filled
        ' with it.
        form.OpenForm("", "", "", setting("FormSettingsXML"), setting("Mutations"), formData, ConnectionString)
        Return form
    End Function

    Private Shared Function Exec(sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(ConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                ' Parameters are named by position: Exec("... @p0", id) binds id to @p0. The
                ' command is always run as SQL text.
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub BaselineFormOpensFromItsSeededPagesIsFilledSubmittedAndReopened()
        Dim form = OpenForm(1, "")
        Assert.Equal(1, form.TotalPages)
        Dim page = form.GetPageByPageNo(1)
        Assert.IsType(Of SParagraph)(page.GetElementByID("title"))
        Assert.IsType(Of SSection)(page.GetElementByID("History"))
        Assert.IsType(Of SNumericBox)(page.GetElementByID("weight"))
        Assert.IsType(Of SDateBox)(page.GetElementByID("assessDate"))
        Assert.IsType(Of STimeBox)(page.GetElementByID("assessTime"))
        Assert.IsType(Of SingleChoice)(page.GetElementByID("sex"))
        Assert.IsType(Of MultipleChoice)(page.GetElementByID("history"))
        Assert.IsType(Of SComboBox)(page.GetElementByID("nyha"))
        Assert.IsType(Of STextBox)(page.GetElementByID("comments"))

        ' The mandatory weight is what submitting would stop at.
        Assert.Equal("weight", page.GetIncompleteMandatoryElement().ID)
        ' Once the mandatory weight is filled in, no incomplete mandatory element is left.
        page.SetElementValue("weight", "72")
        Assert.Null(page.GetIncompleteMandatoryElement())

        Dim smoker = DirectCast(page.GetElementByID("smoker"), SCheckBox)
        Assert.False(page.GetElementByID("packs").Enabled)
        smoker.Checked = True
        ' The test calls OnDataChange itself after each change, and the enable and visibility
        ' checks come right after it.
        page.OnDataChange(smoker)
        Assert.True(page.GetElementByID("packs").Enabled)
        page.SetElementValue("sex", "M")
        page.OnDataChange(page.GetElementByID("sex"))
        Assert.False(page.GetElementByID("pregnant").Visible)

        ' Submitted as a new PTForm row (the patients' cssp_AddPTForm), then reopened from what was saved.
        Assert.True(form.Submit(ConnectionString, 1, 1S))
        ' The saved XML is read and its row deleted before the asserts, so a failing check leaves
        ' no PTForm row behind.
        Dim saved = CStr(Exec("SELECT FormData FROM PTForm WHERE FormID = @p0", form.FormID))
        Exec("DELETE FROM PTForm WHERE FormID = @p0", form.FormID)
        ' The saved XML names elements differently from the page IDs, e.g. weight becomes
        ' <Weight>.
        Assert.Contains(">72</Weight>", saved)
        Assert.Contains(">M</Sex>", saved)
        Dim reopened = OpenForm(1, saved).GetPageByPageNo(1)
        Assert.Equal("72", reopened.GetElementValue("weight"))
        Assert.Equal("M", reopened.GetElementValue("sex"))
    End Sub

    <Fact>
    Public Sub ProcedureFormOffersTheValveResourceAndWorksOutMinutes()
        Dim page = OpenForm(2, "").GetPageByPageNo(1)
        ' The page control holds a plain ComboBox named valveType. Single fails unless exactly one
        ' control has that name.
        Dim valves = DirectCast(page.Controls.Find("valveType", True).Single(), ComboBox)
        Assert.Contains("Self-expanding", valves.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        Assert.IsType(Of SDataGrid)(page.GetElementByID("devices"))

        page.Controls.Find("fluoroSec", True).Single().Text = "150"
        ' 150 seconds divided by 60 gives 2.5 minutes.
        Assert.Equal("2.5", page.GetElementValue("fluoroMin"))
    End Sub

    <Fact>
    Public Sub DataReviewIsSavedAndReadBackByTheFormMap()
        Exec("DELETE FROM FormDataReview WHERE FormID = @p0", ReviewFormID)
        Dim baseline = OpenForm(1, "")
        ' Each call builds a new map on its own shown form and loads the stored review. The second
        ' call therefore sees only what the first one saved.
        Dim review = Function()
                         Dim map As New FormMapView With {.FormName = "Baseline", .DataSource = baseline.DataSource}
                         Dim host As New Form()
                         host.Controls.Add(map)
                         host.Show()
                         map.OpenFormReview(ReviewFormID, 1)
                         Return map
                     End Function
        ' The review groups are the children of the tree's first root node.
        Dim groups = Function(map As FormMapView) DirectCast(map.Controls.Find("ctlDocTree", True)(0), TreeView).Nodes(0).Nodes.Cast(Of TreeNode)()

        Dim first = review()
        Assert.All(groups(first), Sub(g) Assert.False(g.Checked))
        groups(first).First(Function(g) g.Text = "Demographics").Checked = True
        first.SaveFormReviewData()

        Dim second = review()
        Assert.True(groups(second).First(Function(g) g.Text = "Demographics").Checked)
        Assert.False(groups(second).First(Function(g) g.Text = "Medical history").Checked)
        ' Only Demographics was ticked, so the History category still lists its items as
        ' incomplete, PacksPerDay among them.
        Assert.Contains("PacksPerDay", CStr(Exec("SELECT IncompleteItems FROM FormDataReview WHERE FormID = @p0 AND Category = 'History'", ReviewFormID)))
        Exec("DELETE FROM FormDataReview WHERE FormID = @p0", ReviewFormID)
        Exec("DELETE FROM FormDataReviewStatus WHERE FormID = @p0", ReviewFormID)
    End Sub

    <Fact>
    Public Sub TickingEveryItemMarksTheFormReviewComplete()
        Exec("DELETE FROM FormDataReview WHERE FormID = @p0", ReviewFormID)
        Exec("DELETE FROM FormDataReviewStatus WHERE FormID = @p0", ReviewFormID)
        Dim map As New FormMapView With {.FormName = "Baseline", .DataSource = OpenForm(1, "").DataSource}
        Using host As New Form()
            host.Controls.Add(map)
            host.Show()
            map.OpenFormReview(ReviewFormID, 1)
            Dim groups = DirectCast(map.Controls.Find("ctlDocTree", True)(0), TreeView).Nodes(0).Nodes.Cast(Of TreeNode)()
            ' ToList snapshots every item node under every group before each one is ticked.
            For Each item In groups.SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)()).ToList()
                item.Checked = True
            Next
            map.SaveFormReviewData()
        End Using
        ' Read before the cleanup; the assert comes after it, so the rows are removed even when
        ' the check fails.
        Dim complete = CBool(Exec("SELECT Complete FROM FormDataReviewStatus WHERE FormID = @p0", ReviewFormID))
        Exec("DELETE FROM FormDataReview WHERE FormID = @p0", ReviewFormID)
        Exec("DELETE FROM FormDataReviewStatus WHERE FormID = @p0", ReviewFormID)
        Assert.True(complete, "every item ticked, but the form's review is not stored as complete")
    End Sub

    <Fact>
    Public Sub DictionaryItemIsAddedFoundByItsCodeAndDeleted()
        ' Lookups are found through their item's ID, so they are deleted while the item still
        ' exists to be matched.
        Exec("DELETE FROM DDLookup WHERE ItemID IN (SELECT ID FROM DDItem WHERE CCode = @p0)", NewCode)
        Exec("DELETE FROM DDItem WHERE CCode = @p0", NewCode)
        Dim open = Function(code As String)
                       Dim editor As New DDItemEditor With {.ConnectionString = ConnectionString, .Code = code}
                       editor.Show()
                       ' The editor is shown so that it loads. Its first control is the item view
                       ' the test drives.
                       Return DirectCast(editor.Controls(0), DDItemView)
                   End Function
        Dim field = Function(v As DDItemView, name As String) v.Controls.Find(name, True).Single()
        Dim codeExists = Function(v As DDItemView, code As String) CBool(GetType(DDItemView).GetMethod("IsCCodeExists", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, New Object() {code}))

        Dim view = open("A1001")
        Assert.Equal("Weight", field(view, "txtName").Text)
        ' The code a new item may not take.
        Assert.True(codeExists(view, "A1001"))
        Assert.False(codeExists(view, NewCode))

        ' The choices "Y|N" become two selection rows, which the count of non-new rows checks
        ' after reopening.
        view.AddNew(DDItemView.DataTypes.SingleChoiceCategoricalText, "Frailty", "Frailty", "ctlFrailty", NewCode, "Y|N", "", "")
        DirectCast(field(view, "cboCategory"), ComboBox).SelectedIndex = 0
        Assert.True(view.Save())

        Dim found = open(NewCode)
        Assert.Equal("Frailty", field(found, "txtName").Text)
        ' The grid's new-row placeholder is left out of the count.
        Assert.Equal(2, DirectCast(field(found, "dgSelections"), DataGridView).Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.True(codeExists(found, NewCode))

        ' DeleteDDItem is private and is invoked by reflection. Afterwards the code is free again.
        GetType(DDItemView).GetMethod("DeleteDDItem", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(found, Nothing)
        Assert.False(codeExists(found, NewCode))
    End Sub

End Class
