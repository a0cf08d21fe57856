Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Patient export and import, backup and restore (DataIO) and the CRF sync (CRFSync) as the main window's menus run
''' them, through the SQL Server stand-in on 127.0.0.1,1433 (db/start.sh). Patients go only into scratch databases
''' that db/load.sh loads for this class and that are dropped after it; the sync reads CSPS_Prod. Modal windows are
''' answered by a timer that runs inside their message loop; one that a test does not expect fails it.
''' </summary>
Public Class DataIOTests
    Implements IClassFixture(Of DataIOTests.ScratchDatabases)

    ''' <summary>
    ''' Each constant below is this prefix with a database name after Initial Catalog=. Prod is the
    ''' database the sync reads, and it is also the connection used to drop the scratch databases.
    ''' </summary>
    Private Const Server As String = "Data Source=127.0.0.1,1433;User ID=csps;Password=csps;Initial Catalog="
    Private Const Prod As String = Server & "CSPS_Prod"
    Private Const Source As String = Server & "CSPS_DataIOTests_A"
    Private Const Imported As String = Server & "CSPS_DataIOTests_B"
    Private Const Restored As String = Server & "CSPS_DataIOTests_C"

    ''' <summary>
    ''' xUnit builds this fixture once for the class and disposes it after the last test. The
    ''' databases A, B and C are therefore shared by every test here, and rows one test adds are
    ''' still there for the next.
    ''' </summary>
    Public Class ScratchDatabases
        Implements IDisposable
        Private Shared ReadOnly Names As String() = {"CSPS_DataIOTests_A", "CSPS_DataIOTests_B", "CSPS_DataIOTests_C"}

        Public Sub New()
            ' Dropping first removes databases left by an earlier run that never reached Dispose,
            ' so load.sh starts from none.
            Drop()
            Dim root = AppDomain.CurrentDomain.BaseDirectory
            ' Walks up from the test binary's folder until one holds db/load.sh. If no such folder
            ' exists, root becomes Nothing at the top of the tree and the next Path.Combine
            ' throws.
            Do Until File.Exists(Path.Combine(root, "db", "load.sh"))
                root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            ' The script path is quoted so that a folder with spaces stays one argument. The three
            ' database names follow as separate arguments.
            Dim load As New ProcessStartInfo("bash", """" & Path.Combine(root, "db", "load.sh") & """ " & String.Join(" ", Names)) With {.UseShellExecute = False}
            Using p = Process.Start(load)
                p.WaitForExit()
                ' A non-zero exit aborts the fixture, so no test of the class runs against
                ' half-loaded databases.
                If p.ExitCode <> 0 Then Throw New InvalidOperationException("db/load.sh failed")
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Drop()
        End Sub

        Private Shared Sub Drop()
            For Each name In Names
                ' IF EXISTS lets Drop run both before anything was created and after.
                Exec(Prod, "DROP DATABASE IF EXISTS " & name)
            Next
        End Sub
    End Class

    Private Shared Function Exec(cs As String, sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(cs), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A patient with one case holding one signed form, as the program would have saved them.</summary>
    Private Shared Function AddPatient(cs As String, fileNo As String) As Integer
        Using cn As New SqlConnection(cs)
            cn.Open()
            ' Every insert uses this one open connection. Each later insert reads LAST_INSERT_ID()
            ' from the one before, and that value belongs to the session.
            Dim run = Function(sql As String) As Object
                          Using cmd As New SqlCommand(sql, cn)
                              cmd.Parameters.AddWithValue("@p0", fileNo)
                              Return cmd.ExecuteScalar()
                          End Using
                      End Function
            run("INSERT INTO Patient (LastName, FirstName, FullName, Sex, BirthDate, City, Identifier, GUID, FileNo, PatientAbbrev) " &
                "VALUES ('Lin', 'Mei', 'Mei Lin', 'F', '1948-05-06', 'Beijing', 'X123', UUID(), @p0, 'ML')")
            ' This is read right after the patient insert, before the case insert changes
            ' LAST_INSERT_ID().
            Dim patientID = CInt(run("SELECT LAST_INSERT_ID()"))
            ' Here LAST_INSERT_ID() is the new patient's ID; in the form insert below it is the
            ' new case's ID. The order of the three inserts is what ties the form to the case and
            ' the case to the patient.
            run("INSERT INTO PTCase (PatientID, CaseTypeID, InstitutionID, StartDate, ProcedureDate, FAS, CaseProperties, GUID) " &
                "VALUES (LAST_INSERT_ID(), 1, 1, '2026-03-04', '2026-03-10', TRUE, '<Properties/>', UUID())")
            run("INSERT INTO PTForm (CaseID, FormTypeID, FormName, EventDate, FormData, GUID, Locked, SignedBy, SignatureDate, CreateTime) " &
                "VALUES (LAST_INSERT_ID(), 1, 'Baseline', '2026-03-05', '<Data><Weight>70</Weight></Data>', UUID(), TRUE, 1, '2026-03-06', '2026-03-05 10:00:00')")
            Return patientID
        End Using
    End Function

    ''' <summary>
    ''' Fills one DataTable per result set of usp_GetPatientData. AssertSamePatient expects three
    ''' and compares them by position.
    ''' </summary>
    Private Shared Function PatientData(cs As String, patientID As Integer) As DataSet
        Dim ds As New DataSet
        Using cn As New SqlConnection(cs), cmd As New SqlCommand("usp_GetPatientData", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@PatientID", patientID)
            Call New SqlDataAdapter(cmd).Fill(ds)
        End Using
        Return ds
    End Function

    ''' <summary>The same patient, cases and forms, apart from the local IDs and the forms' creation time.</summary>
    Private Shared Sub AssertSamePatient(expected As DataSet, actual As DataSet)
        ' Tables are compared by index 0 to 2 and rows by position, so both datasets must come
        ' back with their rows in the same order.
        Assert.Equal(3, actual.Tables.Count)
        For t = 0 To 2
            Assert.Equal(expected.Tables(t).Rows.Count, actual.Tables(t).Rows.Count)
            For r = 0 To expected.Tables(t).Rows.Count - 1
                For Each column As DataColumn In expected.Tables(t).Columns
                    ' These columns are allowed to differ between databases. Every other column,
                    ' the GUIDs included, must be equal.
                    If {"PatientID", "CaseID", "CreateTime"}.Contains(column.ColumnName) Then Continue For
                    Assert.Equal(expected.Tables(t).Rows(r)(column.ColumnName), actual.Tables(t).Rows(r)(column.ColumnName))
                Next
            Next
        Next
    End Sub

    ''' <summary>The texts a message box shows (Mono keeps them in private fields of its form).</summary>
    Private Shared Function Texts(f As Form) As String
        Dim all As New List(Of String) From {f.Text}
        ' Gathers every private instance String field besides the caption and joins them with "|".
        ' Callers can then search with Contains without knowing which field holds the message.
        For Each field In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) Then all.Add(CStr(field.GetValue(f)))
        Next
        Return String.Join("|", all)
    End Function

    ''' <summary>Runs a job; each modal window it opens goes to answer, and one that answer doesn't take is closed
    ''' and fails the test.</summary>
    Private Shared Sub WithModals(job As Action, Optional answer As Func(Of Form, Boolean) = Nothing)
        ' answered stops a modal window from being handled again on later ticks. unexpected
        ' gathers the texts of windows that answer refused.
        Dim unexpected As New List(Of String), answered As New List(Of Form)
        ' A WinForms Timer ticks on the UI thread. While job is blocked inside a modal window,
        ' that window's message loop still dispatches the ticks, which is how the handler reaches
        ' it.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If Not f.Modal OrElse Not f.Visible OrElse answered.Contains(f) Then Continue For
                        answered.Add(f)
                        ' An answer that returns True must close the window itself, for example by
                        ' setting DialogResult. A refused window is cancelled here so that job can
                        ' return.
                        If answer Is Nothing OrElse Not answer(f) Then
                            unexpected.Add(Texts(f))
                            f.DialogResult = DialogResult.Cancel
                        End If
                    Next
                End Sub
            t.Start()
            job()
        End Using
        ' This is checked only after job has returned and the timer is disposed. A refused window
        ' then fails the test with its texts listed.
        Assert.Empty(unexpected)
    End Sub

    <Fact>
    Public Sub ExportedPatientImportsIntoAnotherDatabaseAsTheSamePatientAndAgainOverItsChangedCopy()
        Dim patientID = AddPatient(Source, "EX1")
        Dim encrypted = Path.GetTempFileName(), plain = Path.GetTempFileName()
        ' Encrypted for every user but the system administrator, who exports plain XML.
        Assert.True(New LanleTo.DataIO(Source).ExportPatientData(patientID, encrypted, True))
        Assert.True(New LanleTo.DataIO(Source).ExportPatientData(patientID, plain, False))
        ' The encrypted export is checked only for not beginning with "<", that is, for not being
        ' plain XML.
        Assert.False(File.ReadAllText(encrypted).StartsWith("<"))
        ' An encrypted file that cannot be written is no export.
        Assert.False(New LanleTo.DataIO(Source).ExportPatientData(patientID, Path.Combine(encrypted, "none.jcmdat"), True))

        Dim first, second As Integer
        ' No answer is given, so any message box the import opens fails the test.
        WithModals(Sub() first = New LanleTo.DataIO(Imported).ImportPatientData(encrypted, 1, 1))
        ' A positive result is the new patient's ID in Imported. The refusal test below expects 0
        ' when the import fails.
        Assert.True(first > 0)
        AssertSamePatient(PatientData(Source, patientID), PatientData(Imported, first))

        ' A second import matches the patient, case and form and puts back what was changed since.
        Exec(Imported, "UPDATE Patient SET City = 'Changed' WHERE PatientID = @p0", first)
        ' There is no WHERE clause, so every form row in Imported is emptied and unlocked. The
        ' second import must then rewrite a form the first import left locked.
        Exec(Imported, "UPDATE PTForm SET FormData = '<Data/>', Locked = FALSE")
        WithModals(Sub() second = New LanleTo.DataIO(Imported).ImportPatientData(plain, 1, 1))
        ' Getting the same ID back shows the plain file was matched to the existing patient
        ' instead of creating a second one.
        Assert.Equal(first, second)
        AssertSamePatient(PatientData(Source, patientID), PatientData(Imported, first))
        File.Delete(encrypted)
        File.Delete(plain)
    End Sub

    <Fact>
    Public Sub BackupOfAllPatientsRestoresThePatientChosenInTheDialog()
        Dim chosen = AddPatient(Source, "BK1")
        ' A second case: the restore brings back every case of the chosen patient.
        Exec(Source, "INSERT INTO PTCase (PatientID, CaseTypeID, InstitutionID, StartDate, FAS, CaseProperties, GUID) VALUES (@p0, 1, 1, '2026-06-01', TRUE, '<Properties/>', UUID())", chosen)
        AddPatient(Source, "BK2")

        ' Tools > Backup (CSPSMain.BackupMenuItem_Click).
        Dim ds As New DataSet
        Using cn As New SqlConnection(Source), cmd As New SqlCommand("usp_BackupDataTables", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@Pass", "<BACKUP_PASSWORD>"))
            Call New SqlDataAdapter(cmd).Fill(ds)
        End Using
        Assert.Equal(3, ds.Tables.Count)
        ' These are the table names the backup file carries. The last test shows that a file
        ' holding only PT_Demographic restores nothing.
        ds.Tables(0).TableName = "PT_Demographic"
        ds.Tables(1).TableName = "PT_Case"
        ds.Tables(2).TableName = "PT_Form"
        Dim backup = Path.GetTempFileName()
        ' WriteSchema stores the column types in the file along with the rows.
        ds.WriteXml(backup, XmlWriteMode.WriteSchema)

        Dim listed As Integer, done As Boolean
        WithModals(Sub() done = New LanleTo.DataIO(Restored).RestoreData(backup, 1, 1),
                   Function(f)
                       ' Any modal window other than the restore dialog is refused and fails the
                       ' test.
                       If TypeOf f IsNot LanleTo.RestorePatientDataDialog Then Return False
                       Dim patients = CType(f.Controls.Find("lstPatients", True)(0), CheckedListBox)
                       listed = patients.Items.Count
                       For i = 0 To patients.Items.Count - 1
                           ' The trailing space in "BK1 " keeps a file number such as BK10 from
                           ' matching too.
                           patients.SetItemChecked(i, patients.Items(i).ToString().StartsWith("BK1 "))
                       Next
                       CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                       
                       Return True
                   End Function)
        File.Delete(backup)

        Assert.True(done)
        ' The dialog lists every patient in the backup. That is every patient in Source at that
        ' moment, including those earlier tests added.
        Assert.Equal(CInt(Exec(Source, "SELECT COUNT(*) FROM Patient")), listed)
        ' Exactly one patient in Restored shows that only the checked patient was restored.
        Assert.Equal(1, CInt(Exec(Restored, "SELECT COUNT(*) FROM Patient")))
        AssertSamePatient(PatientData(Source, chosen), PatientData(Restored, CInt(Exec(Restored, "SELECT PatientID FROM Patient"))))
    End Sub

    <Fact>
    Public Sub SyncBringsAChangedCRFFromProdWithItsFormsPagesDictionaryAndCaseTypes()
        ' Joins, in a fixed order, the CRF rows, CRF 1's form labels with setting hashes, page
        ' names with setting hashes, form-page links, the dictionary row counts and the case type
        ' names. One string comparison then covers every table this test alters.
        Const Fingerprint As String = "SELECT CONCAT_WS('|', " &
            "(SELECT GROUP_CONCAT(ID, Name, Version) FROM CRF), " &
            "(SELECT GROUP_CONCAT(FormTypeID, FormLabel, MD5(IFNULL(formSettings, '')) ORDER BY FormTypeID) FROM FormType WHERE CRFID = 1), " &
            "(SELECT GROUP_CONCAT(PageID, LanguageID, PageName, MD5(PageSetting) ORDER BY PageID, LanguageID) FROM PageSetting), " &
            "(SELECT GROUP_CONCAT(FormTypeID, '-', PageID, '-', SortOrder ORDER BY FormTypeID, PageID) FROM FormPage), " &
            "(SELECT COUNT(*) FROM DDItem), (SELECT COUNT(*) FROM DDLookup), (SELECT COUNT(*) FROM DDPageLayout), " &
            "(SELECT GROUP_CONCAT(CaseTypeID, CaseTypeName ORDER BY CaseTypeID) FROM CaseType))"
        Const UpdateDate As String = "SELECT LastUpdateDate FROM CRF WHERE ID = 1"
        ' Each change below makes Source differ from Prod in one table. The old LastUpdateDate
        ' makes Prod's CRF the newer one.
        Exec(Source, "UPDATE CRF SET Name = 'Old CRF', LastUpdateDate = '2000-01-01' WHERE ID = 1")
        Exec(Source, "UPDATE FormType SET FormLabel = 'Old label' WHERE FormTypeID = 1")
        Exec(Source, "UPDATE PageSetting SET PageName = 'Old page', PageSetting = '<Old/>' WHERE PageID = 1")
        Exec(Source, "DELETE FROM FormPage WHERE FormTypeID = 2")
        ' ORDER BY ID with LIMIT 1 deletes only the lowest-ID dictionary item, which is enough to
        ' change the DDItem count.
        Exec(Source, "DELETE FROM DDItem ORDER BY ID LIMIT 1")
        Exec(Source, "UPDATE CaseType SET CaseTypeName = 'Old study' WHERE CaseTypeID = 1")

        ' Tools > Sync CRFs copies from Prod into the database the program is connected to.
        GetType(LanleTo.CRFSync).Assembly.GetType("LanleTo.Globals").GetField("g_ConnectionString").SetValue(Nothing, Source)
        ' No answer is given, so any modal window during the sync fails the test.
        WithModals(Sub() Call New LanleTo.CRFSync().Sync())

        Assert.Equal(CStr(Exec(Prod, Fingerprint)), CStr(Exec(Source, Fingerprint)))
        ' One second later than Prod's, so that the next sync finds the CRF up to date.
        Assert.Equal(CDate(Exec(Prod, UpdateDate)).AddSeconds(1), CDate(Exec(Source, UpdateDate)))
    End Sub

    <Fact>
    Public Sub SyncKeepsTheWorkingDictionaryWhenProdsPageLayoutsCannotBeRead()
        Dim asm = GetType(LanleTo.CRFSync).Assembly
        ' The Prod connection is an application setting. It is reached through
        ' My.MySettings.Default by reflection so that it can be swapped and then restored.
        Dim settings = CType(asm.GetType("LanleTo.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Dim prod = CStr(settings("ProdConnectionString"))
        ' A scratch copy stands in for Prod: its CRF is newer, but its page layouts cannot be read.
        Exec(Imported, "UPDATE CRF SET LastUpdateDate = '2030-01-01' WHERE ID = 1")
        ' With the procedure gone, reading the page layouts fails, while the newer LastUpdateDate
        ' still makes the sync treat Imported's CRF as the one to copy.
        Exec(Imported, "DROP PROCEDURE usp_GetAllPageLayouts")
        Exec(Source, "UPDATE CRF SET LastUpdateDate = '2000-01-01' WHERE ID = 1")
        Dim layouts = CInt(Exec(Source, "SELECT COUNT(*) FROM DDPageLayout"))
        asm.GetType("LanleTo.Globals").GetField("g_ConnectionString").SetValue(Nothing, Source)
        ' Imported now plays Prod for the sync. The Finally block restores the setting even if the
        ' sync or WithModals throws.
        settings("ProdConnectionString") = Imported
        Try
            WithModals(Sub() Call New LanleTo.CRFSync().Sync(),
                       Function(f)
                           ' Every window is given OK, but only the message naming
                           ' usp_GetAllPageLayouts counts as expected. Any other window is then
                           ' cancelled by WithModals and fails the test.
                           f.DialogResult = DialogResult.OK
                           Return Texts(f).Contains("usp_GetAllPageLayouts")
                       End Function)
        Finally
            settings("ProdConnectionString") = prod
        End Try
        ' A non-zero count before the sync and the same count after show that the failed read left
        ' the working layouts in place rather than clearing them.
        Assert.True(layouts > 0)
        Assert.Equal(layouts, CInt(Exec(Source, "SELECT COUNT(*) FROM DDPageLayout")))
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAPatientFileIsRefusedAndABackupWithoutItsTablesRestoresNothing()
        Dim notPatient = Path.GetTempFileName()
        ' Text that is not in the import format. The import reports it in a message box and
        ' returns 0.
        File.WriteAllText(notPatient, "not a patient file")
        Dim patientID As Integer = -1, shown As String = ""
        WithModals(Sub() patientID = New LanleTo.DataIO(Restored).ImportPatientData(notPatient, 1, 1),
                   Function(f)
                       shown = Texts(f)
                       f.DialogResult = DialogResult.OK
                       Return True
                   End Function)
        Assert.Equal(0, patientID)
        ' The message must contain the program's own resource string A035, read through its
        ' ResourceManager rather than written out here.
        Assert.Contains(New Resources.ResourceManager("LanleTo.Resources", GetType(LanleTo.DataIO).Assembly).GetString("A035"), shown)

        ' A file with the patients' table alone opens no dialog and restores nothing.
        Dim tablesMissing As New DataSet
        ' Copies the patients' table of Source's patient 1. The file is a backup in form but has
        ' no case or form tables.
        tablesMissing.Tables.Add(PatientData(Source, 1).Tables(0).Copy())
        tablesMissing.Tables(0).TableName = "PT_Demographic"
        tablesMissing.WriteXml(notPatient, XmlWriteMode.WriteSchema)
        ' Starting at True means the assertion can only pass if RestoreData itself returned False.
        Dim done As Boolean = True
        ' No answer is given, so the test would fail if the restore opened its patient dialog.
        WithModals(Sub() done = New LanleTo.DataIO(Restored).RestoreData(notPatient, 1, 1))
        Assert.False(done)
        File.Delete(notPatient)
    End Sub
End Class
