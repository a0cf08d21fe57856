Imports System.Data.SqlClient
Imports SeldaRel
Imports Xunit

''' <summary>
''' A data form opened the way TAVI's DataForm opens it: OpenForm, one PageBase per page,
''' LoadPageSetting, ParseData, BindingData. The page definition comes from a scratch database
''' (seldarel_tests) through the SQL Server stand-in, which the tests need running on 127.0.0.1.
''' </summary>
Public Class FormEngineTests

    ''' <summary>
    ''' Every test reads its page layout under this ID, and the shared constructor stores the layout
    ''' under the same ID.
    ''' </summary>
    Private Const PageID As Short = 32001
    Private Const Server As String = "Data Source=127.0.0.1;User ID=sa;Password=sa;Connect Timeout=5;Initial Catalog="
    Private Const ConnectionString As String = Server & "seldarel_tests"

    ''' <summary>
    ''' The layout has one page of elements with rules attached. Smoker enables packs when it is
    ''' True and disables it otherwise. Weight is mandatory, and any entry writes twice its value
    ''' into both double and note, the pipe separating the two targets. Sex hides pregnant on M and
    ''' shows it on anything else. The tests assert each of these effects.
    ''' </summary>
    Private Const PageLayout As String =
        "<root><Page name=""Vitals"" pagename=""Vitals"" paper=""Letter""/><Styles/><Body>" &
        "<section id=""Vitals"" desc=""Vital signs""/>" &
        "<checkbox id=""smoker"" datafield=""Smoker"" text=""Smoker"" location=""40,80""><actions>" &
        "<OnDataChange action=""Enable"" element=""packs"" onvalue=""True""/>" &
        "<OnDataChange action=""Disable"" element=""packs"" onvalue=""!True""/></actions></checkbox>" &
        "<numericbox id=""packs"" datafield=""Packs"" location=""40,110"" size=""60,20""/>" &
        "<numericbox id=""weight"" code=""V001"" datafield=""Weight"" mandatory=""true"" location=""40,140"" size=""60,20""><actions>" &
        "<OnDataChange action=""ChangeValue"" element=""double|note"" onvalue=""!"" setvalue=""=[weight]*2""/></actions></numericbox>" &
        "<textbox id=""double"" datafield=""DoubleWeight"" location=""40,170"" size=""60,20""/>" &
        "<textbox id=""note"" datafield=""Note"" location=""40,200"" size=""160,20""/>" &
        "<singlechoice id=""sex"" datafield=""Sex"" values=""M|F"" texts=""Male|Female"" locations=""40,230;120,230""><actions>" &
        "<OnDataChange action=""Hide"" element=""pregnant"" onvalue=""M""/>" &
        "<OnDataChange action=""Visible"" element=""pregnant"" onvalue=""!M""/></actions></singlechoice>" &
        "<checkbox id=""pregnant"" datafield=""Pregnant"" text=""Pregnant"" location=""40,260""/>" &
        "</Body></root>"

    ''' <summary>
    ''' Runs once, before the class is first used, so every test shares one prepared database.
    ''' REPLACE INTO rewrites the layout row on each run, so a stored row from an earlier run cannot
    ''' go stale.
    ''' </summary>
    Shared Sub New()
        Run(Server, "CREATE DATABASE IF NOT EXISTS seldarel_tests")
        Run(ConnectionString, "CREATE TABLE IF NOT EXISTS PageDefinitions (PageID int PRIMARY KEY, Definition longtext)")
        Run(ConnectionString, "CREATE OR REPLACE PROCEDURE usp_GetPageSettingInfo(PageID smallint, languageID smallint) " &
                              "SELECT 'tests' AS folder, NOW() AS LastUpdateDate")
        Run(ConnectionString, "CREATE OR REPLACE PROCEDURE usp_GetPageDefinition(PageID int, languageID smallint) " &
                              "SELECT d.Definition FROM PageDefinitions d WHERE d.PageID = PageID")
        Run(ConnectionString, "REPLACE INTO PageDefinitions VALUES (@id, @def)", PageID, PageLayout)
    End Sub

    Private Shared Sub Run(cs As String, sql As String, ParamArray values() As Object)
        Using cn As New SqlConnection(cs), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue(If(i = 0, "@id", "@def"), values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Opens a form the way the product does. PageID is set before LoadPageSetting because that is
    ''' how the page finds its stored definition. Parsing and binding come last, after the page is
    ''' part of the form. An empty formData gives a new, blank form.
    ''' </summary>
    Private Shared Function OpenForm(formData As String) As FormBase
        Dim form As New FormBase()
        form.OpenForm("", "", "", "", "", formData, ConnectionString)
        Dim page As New PageBase With {.PageID = PageID}
        form.Controls.Add(page)
        page.LoadPageSetting(ConnectionString)
        form.ParseData()
        form.BindingData()
        Return form
    End Function

    ''' <summary>
    ''' Sets the text of the child control whose Name is id, as typing would. First throws if no
    ''' such control exists. Unlike SetElementValue, this path triggers the element's rules without
    ''' an explicit OnDataChange call, as the weight entries below show.
    ''' </summary>
    Private Shared Sub Type(page As PageBase, id As String, text As String)
        page.Controls.Cast(Of Control)().First(Function(c) c.Name = id).Text = text
    End Sub

    <Fact>
    Public Sub RulesEnableHideAndSetOtherElementsAsValuesAreEntered()
        ' Packs starts disabled because smoker is unchecked on a new form, which matches the
        ' "!True" rule.
        Dim page = OpenForm("").GetPageByPageNo(1)
        Dim packs = page.GetElementByID("packs")
        Assert.False(packs.Enabled)

        Dim smoker = DirectCast(page.GetElementByID("smoker"), SCheckBox)
        ' Setting Checked in code does not run the rules, so OnDataChange is called by hand.
        smoker.Checked = True
        page.OnDataChange(smoker)
        Assert.True(packs.Enabled)

        ' 35 * 2 = 70 through the setvalue expression, written to both targets.
        Type(page, "weight", "35")
        Assert.Equal("70", page.GetElementValue("double"))
        Assert.Equal("70", page.GetElementValue("note"))

        page.SetElementValue("sex", "M")
        page.OnDataChange(page.GetElementByID("sex"))
        Assert.False(page.GetElementByID("pregnant").Visible)
        page.SetElementValue("sex", "F")
        page.OnDataChange(page.GetElementByID("sex"))
        Assert.True(page.GetElementByID("pregnant").Visible)
    End Sub

    <Fact>
    Public Sub EnteredValuesGoIntoTheFormXmlAndComeBackWhenReopened()
        Dim form = OpenForm("")
        Dim page = form.GetPageByPageNo(1)
        Type(page, "weight", "70")
        page.SetElementValue("sex", "F")

        ' With weight 70 the rule writes 140 to DoubleWeight, so the derived value is serialized
        ' along with the typed ones.
        Dim xml = form.ToXML(False)
        Assert.Contains(">70</Weight>", xml)
        Assert.Contains(">140</DoubleWeight>", xml)
        Assert.Contains(">F</Sex>", xml)

        ' Reopening with the produced XML must restore the typed values.
        Dim reopened = OpenForm(xml).GetPageByPageNo(1)
        Assert.Equal("70", reopened.GetElementValue("weight"))
        Assert.Equal("F", reopened.GetElementValue("sex"))
    End Sub

    <Fact>
    Public Sub AnEmptyMandatoryFieldIsFoundAndNavigatedTo()
        Dim form = OpenForm("")
        Dim page = form.GetPageByPageNo(1)
        ' Weight is the only mandatory element in the layout, so it is the one reported.
        Dim missing = page.GetIncompleteMandatoryElement()
        Assert.Equal("weight", missing.ID)

        ' The empty third argument is the table name, which this layout does not use.
        form.NavigateTo(PageID, missing.ID, String.Empty)
        Assert.True(missing.Highlight)

        Type(page, "weight", "70")
        Assert.Null(page.GetIncompleteMandatoryElement())
    End Sub

    <Fact>
    Public Sub ZoomToPageWidthFitsThePageIntoTheForm()
        Dim form = OpenForm("")
        Dim page = form.GetPageByPageNo(1)
        ' At 2000 pixels the form is wider than a Letter page at ratio 1, so fitting it to the
        ' width must enlarge it.
        form.Width = 2000
        form.ZoomToPageWidth()
        Assert.True(form.ZoomRatio > 1)
        ' After zooming, the page's size must equal its paper size at the page's own scale ratio.
        Assert.Equal(page.Paper.Size(page.ScaleRatio), page.Size)
        form.ZoomRatio = 1
    End Sub

    <Fact>
    Public Sub PrintDrawsTheChosenAnswer()
        Dim page = OpenForm("").GetPageByPageNo(1)
        page.SetElementValue("sex", "F")
        Using sheet As New Bitmap(page.Width, page.Height), canvas = Graphics.FromImage(sheet)
            canvas.Clear(Color.White)
            page.PrintPage(canvas)
            ' Counts pixels whose red channel is below 128 in a 16×16 square starting at (left,
            ' 230). The layout puts Male at 40,230 and Female at 120,230, so dark(120) measures
            ' the Female mark and dark(40) the Male one.
            Dim dark = Function(left As Integer) Enumerable.Range(left, 16).Sum(Function(x) Enumerable.Range(230, 16).Count(Function(y) sheet.GetPixel(x, y).R < 128))
            Assert.True(dark(120) > dark(40), "the chosen answer (Female) is drawn filled, the other (Male) empty")
        End Using
    End Sub

    <Fact>
    Public Sub AChoiceParsedAgainPutsItsAnswersAtTheNewLocations()
        ' Builds a choice element with two answers, A and B, at (10,y) and (100,y).
        Dim node = Function(tag As String, y As Integer) New Xml.XmlDocument() With {.InnerXml = String.Format(
            "<{0} id=""c"" values=""A|B""><location>10,{1}</location><location>100,{1}</location></{0}>", tag, y)}.DocumentElement
        Dim choices As PageElement() = {New MultipleChoice(SystemFonts.DefaultFont, New Styles(), "Vitals"),
                                        New SingleChoice(SystemFonts.DefaultFont, New Styles(), "Vitals")}
        For Each choice In choices
            Dim tag = If(TypeOf choice Is MultipleChoice, "multichoice", "singlechoice")
            ' Parsing the same element twice, first at y=10 and then at y=200, checks that the
            ' second parse replaces the first answer positions instead of keeping them.
            choice.Parse(node(tag, 10))
            choice.Parse(node(tag, 200))
            Using sheet As New Bitmap(300, 300), canvas = Graphics.FromImage(sheet)
                ' Drawn once before the hit test.
                choice.Draw(canvas, PageElement.DrawModes.Screen)
            End Using
            ' (14,206) lies 4 right and 6 below the first answer's new spot (10,200) and far from
            ' its old one (10,10). Hitting it must pick A.
            Assert.True(choice.HitTest(New Point(14, 206)), tag)
            Assert.Equal("A", choice.GetElementValue())
        Next
    End Sub

    <Fact>
    Public Sub FormMapShowsTheMissingFieldsAndGoesToTheSelectedOne()
        Dim form = OpenForm("")
        Dim map As New FormMapView With {.FormName = "Vitals"}
        ' CheckInData runs before the map inspects the form's data. Selecting a node navigates the
        ' form to that node's page, element and table.
        AddHandler map.BeforeInspect, Sub() form.CheckInData()
        AddHandler map.AfterSelect, Sub() form.NavigateTo(map.SelectedPageID, map.SelectedElement, map.SelectedTable)
        map.DataSource = form.DataSource
        Using host As New Form()
            host.Controls.Add(map)
            ' Showing the host creates the map's child controls, which the Find calls below depend
            ' on.
            host.Show()
            Dim tree = DirectCast(map.Controls.Find("ctlDocTree", True)(0), TreeView)
            ' The tree is root, then groups, then elements. The element nodes of every group are
            ' flattened to find the one for weight.
            Dim weight = tree.Nodes(0).Nodes.Cast(Of TreeNode)().SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "weight")
            ' Weight is empty and mandatory, so the missing-fields button should mark its node
            ' OrangeRed.
            DirectCast(map.Controls.Find("btnMissing", True)(0), Button).PerformClick()
            Assert.Equal(Color.OrangeRed, weight.BackColor)

            ' Setting SelectedNode raises AfterSelect, which navigates the form and highlights the
            ' element.
            tree.SelectedNode = weight
            Assert.True(form.GetPageByPageNo(1).GetElementByID("weight").Highlight)
        End Using
    End Sub

End Class
