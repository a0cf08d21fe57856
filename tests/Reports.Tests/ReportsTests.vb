Imports System.Data.SqlClient
Imports System.Reflection
Imports CydaLin
Imports DorriTec
Imports DorriTec.ReportsDataSetTableAdapters
Imports Xunit

''' <summary>The reports and the lookup lists of db/, through the program's own code, over the SQL Server stand-in.</summary>
Public Class ReportsTests
    ''' <summary>
    ''' Private and shared members are reached as well as public ones, because the tests drive forms
    ''' through their handlers and fields.
    ''' </summary>
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' This is the training database the tests read from and write to; the five-second timeout
    ''' makes a missing server fail quickly instead of hanging.
    ''' </summary>
    Private Const TrainingDb = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps;Connect Timeout=5"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the program's globals are set again before
    ''' every test in this class.
    ''' </summary>
    Public Sub New()
        SetGlobal("g_ConnectionString", TrainingDb)
        SetGlobal("g_HomeInstitutionAbbrev", "GEN")
    End Sub

    ''' <summary>
    ''' This writes a shared field of the DorriTec module by reflection, since the report code takes
    ''' its connection string and home hospital abbreviation from those globals.
    ''' </summary>
    Private Shared Sub SetGlobal(name As String, value As Object)
        Type.GetType("DorriTec.Module1, DorriTec").GetField(name, Flags).SetValue(Nothing, value)
    End Sub

    ''' <summary>
    ''' A property with the name is read if one exists, otherwise a field; a name that is neither
    ''' makes GetField return Nothing, and the GetValue call on it throws.
    ''' </summary>
    Private Shared Function Member(target As Object, name As String) As Object
        Dim p = target.GetType().GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, Flags).GetValue(target))
    End Function

    ''' <summary>
    ''' This invokes any method by name, private ones included; callers pass Nothing and
    ''' EventArgs.Empty when the target is an event handler.
    ''' </summary>
    Private Shared Function Run(target As Object, method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, Flags).Invoke(target, args)
    End Function

    ''' <summary>
    ''' The search includes child containers and takes the first match, which must be a Button or
    ''' the cast throws.
    ''' </summary>
    Private Shared Sub Click(dialog As Form, button As String)
        CType(dialog.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>Runs action while answer plays the user at each dialog it opens; any other window (a message) is closed and fails the test.</summary>
    Private Shared Sub Answering(action As Action, Optional answer As Action(Of Form) = Nothing)
        ' seen makes each window handled only once across ticks; messages collects a text for
        ' every window the test did not expect.
        Dim seen As New HashSet(Of Form), messages As New List(Of String)
        ' A WinForms timer ticks on the UI thread, so it still fires while action sits in a modal
        ' dialog's message loop, which is how those dialogs get answered.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso seen.Add(x)).ToList()
                                           ' Only the date range dialog and the hospital selector
                                           ' go to answer, and only when one is given; without
                                           ' answer they count as unexpected windows too.
                                           If answer IsNot Nothing AndAlso (TypeOf f Is DorriTec.DateRangePickerDialog OrElse TypeOf f Is InstitutionSelector) Then
                                               answer(f)
                                           Else
                                               ' The caption and the texts of the top-level
                                               ' controls are recorded, so a failure shows what the
                                               ' message said.
                                               messages.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        ' This is checked after the timer is disposed, so an unexpected window fails the test even
        ' when action itself completed.
        Assert.Empty(messages)
    End Sub

    ''' <summary>
    ''' A fresh reports table is filled through the adapter call the caller passes in, and the
    ''' report names come back in the order the query returns them.
    ''' </summary>
    Private Shared Function ReportNames(fill As Func(Of AdmReportsTableAdapter, ReportsDataSet.AdmReportsDataTable, Integer)) As String()
        Using conn As New SqlConnection(TrainingDb)
            Dim table As New ReportsDataSet.AdmReportsDataTable
            fill(New AdmReportsTableAdapter With {.Connection = conn}, table)
            Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("reportName"))).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ReportListHoldsTheUsersCategoriesAndSearchesThem()
        ' The expected names depend on the seeded reports: with 0 as the category both come back
        ' and with 1 only one, so 0 acts as no category filter, while the last argument is the
        ' user.
        Assert.Equal({"Audit log", "System users"}, ReportNames(Function(a, t) a.Fill(t, 0, 1)))
        Assert.Equal({"System users"}, ReportNames(Function(a, t) a.Fill(t, 1, 1)))
        ' SearchBy takes a LIKE pattern, so the caller supplies the % wildcards; the upper-case
        ' pattern still matching Audit log shows the match ignores case.
        Assert.Equal({"Audit log"}, ReportNames(Function(a, t) a.SearchBy(t, "%AUDIT%", 1)))
        ' A user without the categories sees none of their reports.
        Assert.Empty(ReportNames(Function(a, t) a.Fill(t, 0, 999)))
    End Sub

    <Fact>
    Public Sub EditorSavesAReportWithItsCategoriesAndTheListDeletesIt()
        ' id is captured by the closure, so the checks after Answering returns can see the new
        ' report's ID.
        Dim id As Integer
        Answering(Sub()
                      ' A ReportID of -1 opens the editor for a new report, and saving is expected
                      ' to replace it with the stored ID.
                      Using editor As New ReportEditor With {.ReportID = -1}
                          ' The Load handler is called directly because the form is never shown.
                          Run(editor, "ReportEditor_Load", Nothing, EventArgs.Empty)
                          CType(Member(editor, "txtName"), TextBox).Text = "Test report"
                          CType(Member(editor, "txtDescription"), TextBox).Text = "Saved by a test"
                          CType(Member(editor, "txtScript"), TextBox).Text = "SELECT 1"
                          ' Only the second category is checked, so reopening the report must show
                          ' exactly index 1 checked.
                          CType(Member(editor, "lstCategories"), CheckedListBox).SetItemChecked(1, True)
                          Run(editor, "btnOK_Click", Nothing, EventArgs.Empty)
                          id = editor.ReportID
                      End Using
                      ' A separate editor loads the report again, which shows the save reached the
                      ' database and not just the first form's controls.
                      Using editor As New ReportEditor With {.ReportID = id}
                          Run(editor, "ReportEditor_Load", Nothing, EventArgs.Empty)
                          Assert.Equal("Saved by a test", CType(Member(editor, "txtDescription"), TextBox).Text)
                          Assert.Equal("SELECT 1", CType(Member(editor, "txtScript"), TextBox).Text)
                          Assert.Equal({1}, CType(Member(editor, "lstCategories"), CheckedListBox).CheckedIndices.Cast(Of Integer))
                      End Using
                      Assert.Contains("Test report", ReportNames(Function(a, t) a.SearchBy(t, "%by a test%", 1)))
                      Using panel As New ReportListPanel
                          ' This runs inside Answering, so any message DeleteAReport showed would
                          ' be closed and fail the test.
                          Run(panel, "DeleteAReport", id)
                      End Using
                  End Sub)
        ' The viewer tests use the seeded reports 1 and 2, so a newly saved report is expected to
        ' get a higher ID.
        Assert.True(id > 2)
        Assert.Empty(ReportNames(Function(a, t) a.SearchBy(t, "%by a test%", 1)))
    End Sub

    <Fact>
    Public Sub StoredProcedureReportListsTheUsersOfTheHomeHospital()
        ' Report 2 runs a stored procedure; at PatientListLevel 1 no hospital chooser may open,
        ' since no answer is given, and the rows are expected to be limited to the home hospital
        ' set in the constructor.
        Using viewer As New SQLReportViewForm With {.ReportID = 2, .PatientListLevel = 1}
            ' tmrStart_Tick is the handler that runs the report, and calling it directly avoids
            ' waiting for the form's timer.
            Answering(Sub() Run(viewer, "tmrStart_Tick", Nothing, EventArgs.Empty))
            Dim rows = CType(Member(viewer, "_dataSource"), DataTable).Rows.Cast(Of DataRow)
            Assert.Contains("admin", rows.Select(Function(r) CStr(r("User name"))))
            Assert.All(rows, Sub(r) Assert.Equal("GEN", r("Home hospital")))
            ' The subtitle is expected to be the home hospital abbreviation the constructor put in
            ' the globals.
            Assert.Equal("GEN", Member(viewer, "_subtitle"))
        End Using
    End Sub

    <Fact>
    Public Sub StoredProcedureReportStopsWhenTheUserMayNotChooseTheHospital()
        ' The viewer asks the database for the procedure's parameters; @Hospital at access level 0 cancels the report.
        Using viewer As New SQLReportViewForm With {.PatientListLevel = 0}
            ' The procedure name is written straight into the script field, without loading a
            ' report, so only the parameter discovery is exercised.
            viewer.GetType().GetField("_script", Flags).SetValue(viewer, "ELRIREL.rpt_SystemUsers")
            viewer.GetType().GetField("_title", Flags).SetValue(viewer, "")
            Answering(Sub() Run(viewer, "GetSPParameters"))
            Dim parameters = CType(Member(viewer, "_spParameters"), IList)
            Assert.Equal("@Hospital", Member(parameters(0), "ParameterName"))
            Dim cmd As New SqlCommand
            ' AddParameter answers False for @Hospital at access level 0 and adds nothing to the
            ' command; that False is what stops the report.
            Assert.False(CBool(Run(viewer, "AddParameter", cmd, parameters(0))))
            Assert.Empty(cmd.Parameters)
        End Using
    End Sub

    <Fact>
    Public Sub SqlReportListsTheAuditLogOfTheChosenDatesAndHospitals()
        ' A unique marker lets the test pick its own row out of the existing log and delete
        ' exactly that row afterwards.
        Dim marker = "Reports.Tests " & Guid.NewGuid().ToString()
        Using conn As New SqlConnection(TrainingDb), cmd As New SqlCommand("cssp_InsertEventLog", conn) With {.CommandType = CommandType.StoredProcedure}
            conn.Open()
            ' The row goes in through the program's own stored procedure with PersonID 1, the
            ' seeded administrator, so the User column can be checked against that name.
            cmd.Parameters.AddRange({New SqlParameter("@LevelID", 1), New SqlParameter("@CategoryID", 1), New SqlParameter("@SourceID", 17),
                                     New SqlParameter("@AccessTypeID", 4), New SqlParameter("@PersonID", 1), New SqlParameter("@InstitutionID", 1),
                                     New SqlParameter("@EventData", marker)})
            cmd.ExecuteNonQuery()
            Try
                ' Report 1 at level 2 opens the date range dialog and the hospital selector, and
                ' the answer confirms both, choosing all hospitals first.
                Using viewer As New SQLReportViewForm With {.ReportID = 1, .PatientListLevel = 2}
                    Answering(Sub() Run(viewer, "tmrStart_Tick", Nothing, EventArgs.Empty),
                              Sub(dialog)
                                  If TypeOf dialog Is InstitutionSelector Then Click(dialog, "btnSelectAll")
                                  Click(dialog, "btnOK")
                              End Sub)
                    Dim rows = CType(Member(viewer, "_dataSource"), DataTable).Rows.Cast(Of DataRow)
                    Assert.Equal("Administrator, System", rows.Single(Function(r) r("EventData").ToString() = marker)("User"))
                End Using
            Finally
                ' The same open command is reused: switching it to text lets its existing
                ' @EventData value pick out the marker row to delete.
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "DELETE FROM EventLog WHERE EventData = @EventData"
                cmd.ExecuteNonQuery()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LookupListsComeByCategory()
        ' The lookups run inside Answering, so a failure that shows a message fails the test
        ' instead of waiting on a modal box.
        Answering(Sub()
                      ' The categories are given as plain numbers, an enum member, a named
                      ' constant and a search type, and each is expected to reach its list; the
                      ' expected words come from the seeded lookup data.
                      Assert.Contains("mg", AutoCompleteResource.GetLookups(1, TrainingDb).Cast(Of String))
                      Assert.Contains("PO", AutoCompleteResource.GetLookups(2, TrainingDb).Cast(Of String))
                      Assert.Contains("BID", AutoCompleteResource.GetLookups(AutoCompleteResource.enumAutoCompleteResource.DrugFrequencies, TrainingDb).Cast(Of String))
                      Assert.Contains("Adverse effects", AutoCompleteResource.GetLookups(AutoCompleteResource.STOP_DETAIL, TrainingDb).Cast(Of String))
                      Assert.Contains("Vancouver", AutoCompleteResource.GetLookups(SearchTypeEnum.SearchCity, TrainingDb).Cast(Of String))
                      Assert.Contains("Canada", AutoCompleteResource.GetCountries(TrainingDb).Cast(Of String))
                  End Sub)
    End Sub

    <Fact>
    Public Sub AddDrugDialogFindsADrugsClassAndAddsANewName()
        ' TAVI keeps its own module globals, separate from DorriTec's, so its connection string
        ' and current user are set here as well.
        Dim tavi = Type.GetType("TAVI.Module1, TAVI")
        tavi.GetField("g_ConnectionString", Flags).SetValue(Nothing, TrainingDb)
        ' This gives the TAVI program a current user, ID 1 at institution 1, matching the seeded
        ' administrator.
        tavi.GetField("g_UserInfo", Flags).SetValue(Nothing, New PtDataAdaptor.UID() With {.UserID = 1, .HomeInstitutionID = 1})
        ' The random suffix makes sure the name is not on file yet, and lets the Finally delete
        ' only this one row.
        Dim name = "Testdrug " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Answering(Sub()
                          ' Passing True lets Activator call a constructor that is not public, so
                          ' the dialog is created without being shown.
                          Using dialog = CType(Activator.CreateInstance(Type.GetType("TAVI.AddDrugDialog, TAVI"), True), Form)
                              Assert.Equal(1S, Run(dialog, "GetDrugClass", "Warfarin"))
                              ' A name not on file is -1, and the dialog asks for its class.
                              Assert.Equal(-1S, Run(dialog, "GetDrugClass", name))
                              ' AddDrug returns the class it stored, 2 here, and the next lookup
                              ' of the name finds that class.
                              Assert.Equal(2S, Run(dialog, "AddDrug", name, 2S))
                              Assert.Equal(2S, Run(dialog, "GetDrugClass", name))
                          End Using
                      End Sub)
            ' The new name is also expected in the autocomplete source that the program's forms
            ' draw drug names from.
            Assert.Contains(name, AutoCompleteResource.GetDrugNameSource(TrainingDb).Cast(Of String))
        Finally
            Using conn As New SqlConnection(TrainingDb), cmd As New SqlCommand("DELETE FROM DrugName WHERE DrugName = @name", conn)
                cmd.Parameters.AddWithValue("@name", name)
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Try
    End Sub
End Class
