Imports System.Data.SqlClient
Imports DalviZo
Imports Xunit

''' <summary>
''' The medication form's data: parsed from form data, changed by the medication page's actions
''' and saved as form data. Saving runs against the SQL Server stand-in, in a scratch database
''' TAVI_Tests whose form procedures keep the data they are given.
''' </summary>
Public Class MedsDataSetTests
    ''' <summary>
    ''' Form data with one current Warfarin row (5 mg daily, PO) and an empty history table.
    ''' </summary>
    Private Const Sample As String = "<?csps doctype=""dataset"" version=""1.0.0""?><csps:root formtype=""Medication"" xmlns:csps=""http://tempuri.org/Medication.xsd""><CurrentMedication><row><DrugName>Warfarin</DrugName><Dosage>5</Dosage><Units>mg</Units><Frequency>daily</Frequency><DrugRoute>PO</DrugRoute><StartDate>Mar-2015</StartDate></row></CurrentMedication><MedsHistory /></csps:root>"
    ''' <summary>
    ''' The catalog name is appended per call, so one server string serves several databases.
    ''' </summary>
    Private Const Server As String = "Data Source=127.0.0.1,1433;User ID=csps;Password=csps;Initial Catalog="

    <Fact>
    Public Sub ParseDataSetReadsFormDataAndTakesEmptyDataQuietly()
        Dim ds As New MedsDataSet()
        ' An empty string is accepted without error and leaves the dataset new and empty.
        ds.ParseDataSet("")
        Assert.True(ds.IsNew)
        Assert.Equal(0, ds.CurrentMedication.Rows.Count)

        ds.ParseDataSet(Sample)
        Assert.False(ds.IsNew)
        Dim row = Assert.IsType(Of MedsDataSet.CurrentMedicationRow)(Assert.Single(ds.CurrentMedication.Rows))
        Assert.Equal("Warfarin", row("DrugName"))
        Assert.Equal("Mar-2015", row("StartDate"))
        ' Unchanged, so the page's Delete and Stop mark the row Deleted instead of dropping it.
        Assert.Equal(DataRowState.Unchanged, row.RowState)
    End Sub

    <Fact>
    Public Sub AddChangeDosageAndStopAddTheirRowsAndSaveWritesThemAsFormData()
        ' The database is created through a catalog that exists before it does, and every later
        ' statement targets TAVI_Tests.
        Exec("mysql", "CREATE DATABASE IF NOT EXISTS TAVI_Tests")
        Exec("TAVI_Tests", "CREATE OR REPLACE TABLE SavedForm (ID INT AUTO_INCREMENT PRIMARY KEY, Data LONGTEXT)")
        ' Insert stores the form data and returns the new row's auto-increment ID through the OUT
        ' parameter. Update overwrites the data of an existing ID. Lookups return 'mg' only for
        ' category 1.
        Exec("TAVI_Tests", "CREATE OR REPLACE PROCEDURE cssp_AddPTForm(OUT FormID INT, CaseID INT, FormTypeID INT, FormName TEXT, EventDate DATETIME, GUID TEXT, FormData LONGTEXT, CurrentUserID INT, CurrentUserInstitution INT) BEGIN INSERT INTO SavedForm (Data) VALUES (FormData); SET FormID = LAST_INSERT_ID(); END")
        Exec("TAVI_Tests", "CREATE OR REPLACE PROCEDURE cssp_UpdatePtForm(CaseID INT, FormID INT, FormName TEXT, EventDate DATETIME, FormData LONGTEXT, CurrentUserID INT, CurrentUserInstitution INT) UPDATE SavedForm SET Data = FormData WHERE ID = FormID")
        Exec("TAVI_Tests", "CREATE OR REPLACE PROCEDURE cssp_GetLookups(CategoryID INT) SELECT 'mg' FROM DUAL WHERE CategoryID = 1")

        ' The page reads the user, form info and connection string from these globals.
        g_UserInfo = New PtDataAdaptor.UID() With {.UserID = 7, .UserName = "tester", .HomeInstitutionID = 1}
        g_FormInfo = New FormInfoDataGroup("") With {.CaseID = 3, .FormTypeID = 24, .FormTypeName = "Medication", .FormName = "Medications"}
        g_ConnectionString = ""
        Dim host As New Form()
        Dim page As New MedicationPage() With {.Dock = DockStyle.Fill}
        host.Controls.Add(page)
        host.Show()
        page.Open(Sample)
        Application.DoEvents()
        ' The test catalog is set only after the page has opened and its pending messages have
        ' run.
        g_ConnectionString = Server & "TAVI_Tests"
        ' The page's own dataset, so changes made through the dialogs show up here directly.
        Dim meds As MedsDataSet = page._formData

        Answer(Of AddDrugDialog)(host, AddressOf page.mnuAdd.PerformClick,
            Sub(d)
                d.DrugName = "Aspirin" : d.Dosage = "81" : d.Units = "mg" : d.Frequency = "daily" : d.Route = "PO" : d.StartDate = "Dec-2026"
            End Sub)
        ' Aspirin is added after Warfarin, so it takes row index 1.
        Assert.Equal("Aspirin", meds.CurrentMedication.Rows(1)("DrugName"))

        ' Selecting a cell in row 0 makes Warfarin the target of Change and Stop.
        page.dgvCurrentMeds.CurrentCell = page.dgvCurrentMeds.Rows(0).Cells(1)
        Answer(Of ChangeDosageDialog)(host, AddressOf page.mnuChange.PerformClick,
            Sub(d)
                d.Dosage = "2.5" : d.Route = "IV" : d.ReasonForChange = "INR high" : d.ChangeDate = "01-Dec-2026"
            End Sub)
        Dim change As DataRow = Assert.Single(meds.DosageChanges.Rows)
        ' The old and new doses are built as dosage+units, frequency, route: 5, mg, daily, PO
        ' gives "5mg, daily, PO". OrignalDose is the column name used here.
        Assert.Equal("5mg, daily, PO", change("OrignalDose"))
        Assert.Equal("2.5mg, daily, IV", change("NewDose"))
        Assert.Equal("2.5", meds.CurrentMedication.Rows(0)("Dosage"))
        Assert.Equal("IV", meds.CurrentMedication.Rows(0)("DrugRoute"))

        page.dgvCurrentMeds.CurrentCell = page.dgvCurrentMeds.Rows(0).Cells(1)
        Answer(Of StopDrugDialog)(host, AddressOf page.mnuStop.PerformClick,
            Sub(d)
                d.StopDate = "Dec-2026" : d.ReasonForStop = "Bleeding" : d.Dosage = "2.5mg daily"
            End Sub)
        Dim stopped As DataRow = Assert.Single(meds.MedsHistory.Rows)
        Assert.Equal("Warfarin", stopped("DrugName"))
        Assert.Equal("Bleeding", stopped("ReasonForStop"))
        ' The parsed row was Unchanged, so Stop marks it Deleted. Its data moves into a new
        ' history row.
        Assert.Equal(DataRowState.Deleted, meds.CurrentMedication.Rows(0).RowState)
        ' Each action appends one event, in the order it was done.
        Assert.Equal({"Add", "Change", "Stop"}, meds.EventLogs.Rows.Cast(Of DataRow).Select(Function(r) r("EventType").ToString))

        ' Saving a new form stores the ID returned by the insert procedure in g_FormInfo.FormID.
        Assert.True(page.SaveFormData())
        Dim formID As Integer = g_FormInfo.FormID
        Dim saved As New MedsDataSet()
        saved.ParseDataSet(ReadSavedForm(formID))
        ' The Deleted Warfarin row does not come back as current. It appears only in the history.
        Assert.Equal("Aspirin", Assert.Single(saved.CurrentMedication.Rows)("DrugName"))
        Assert.Equal("Warfarin", Assert.Single(saved.MedsHistory.Rows)("DrugName"))
        Assert.Equal("INR high", Assert.Single(saved.DosageChanges.Rows)("ReasonForChange"))
        Assert.Equal(3, saved.EventLogs.Rows.Count)

        ' A saved form is updated in place.
        meds.CurrentMedication.Rows(1)("Dosage") = "100"
        Assert.True(page.SaveFormData())
        ' The ID is unchanged and the stored data carries the new dosage. An insert would have
        ' produced a new auto-increment ID.
        Assert.Equal(formID, g_FormInfo.FormID)
        Assert.Contains("<Dosage>100</Dosage>", ReadSavedForm(formID))

        ' A history row added from the history grid keeps the dosage typed into the dialog.
        Answer(Of StopDrugDialog)(host, AddressOf page.mnuTrialAdd.PerformClick,
            Sub(d)
                d.DrugName = "Digoxin" : d.Dosage = "0.25mg daily" : d.ReasonForStop = "Nausea"
            End Sub)
        ' The history already holds Warfarin at index 0, so Digoxin is index 1.
        Assert.Equal("0.25mg daily", meds.MedsHistory.Rows(1)("Dosage"))
        host.Close()
    End Sub

    <Fact>
    Public Sub StopReasonKeepsItsStoredReasonAndDetailWhenItLoads()
        ' The dialogs set the stored reason before the control's own Load builds its choice lists.
        g_ConnectionString = Server & "CSPS_Training"
        Dim reason As New StopReason() With {.Value = "Adverse effects - skin-rash"}
        Dim changed As Integer
        AddHandler reason.ValueChanged, Sub() changed += 1
        Dim host As New Form()
        host.Controls.Add(reason)
        host.Show()
        Application.DoEvents()
        Assert.Equal("Adverse effects - skin-rash", reason.Value)
        ' The stored value splits into a reason and a detail. Here the detail after " - " is
        ' "skin-rash".
        Assert.Equal("skin-rash", reason.ctlSpecify.Value)
        ' Restoring the stored value during load must not raise ValueChanged.
        Assert.Equal(0, changed)
        host.Close()
    End Sub

    ''' <summary>
    ''' Runs the action and answers the dialog of type T it opens: fills it in and closes it with
    ''' OK. Any other window that opens is closed and fails the test.
    ''' </summary>
    Private Shared Sub Answer(Of T As Form)(host As Form, action As Action, fill As Action(Of T))
        ' Only the title of the last unexpected window is kept and checked once the action
        ' returns.
        Dim unexpected As String = Nothing
        ' A Windows Forms timer ticks on the UI thread. It keeps ticking while the action's modal
        ' dialog runs its own message loop, so the dialog can be answered from inside that loop.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' A copy of OpenForms is walked because closing a form changes the collection.
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f Is host OrElse Not f.Visible Then Continue For
                    If TypeOf f Is T Then
                        fill(DirectCast(f, T))
                        ' Setting DialogResult on a modal dialog closes it and returns OK to the
                        ' code that showed it.
                        f.DialogResult = DialogResult.OK
                    Else
                        unexpected = f.Text
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        action()
        ' Disposing the timer after the action returns stops it from answering later dialogs.
        timer.Dispose()
        Assert.Null(unexpected)
    End Sub

    Private Shared Sub Exec(catalog As String, sql As String)
        ' Opens a new connection for each statement, on the given catalog.
        Using cn As New SqlConnection(Server & catalog), cmd As New SqlCommand(sql, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function ReadSavedForm(formID As Integer) As String
        Using cn As New SqlConnection(Server & "TAVI_Tests"), cmd As New SqlCommand("SELECT Data FROM SavedForm WHERE ID = @ID", cn)
            cmd.Parameters.AddWithValue("@ID", formID)
            cn.Open()
            ' ExecuteScalar returns Nothing when no row matches, so an unknown ID throws here.
            Return cmd.ExecuteScalar().ToString()
        End Using
    End Function
End Class
