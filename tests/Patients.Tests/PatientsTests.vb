Imports System.Data.SqlClient
Imports System.IO
Imports PtDataAdaptor
Imports Xunit

''' <summary>
''' The patients' data jobs against the SQL Server stand-in (CSPS_Training), through 008's, 006's and 007's code.
''' Test patients' abbreviations start with T14; they are deleted with all they left, as is the test user (no case
''' permissions, home institution 2). Every call runs under NoDialogs, so that an error box fails the test instead of
''' waiting for a click.
''' </summary>
Public Class PatientsTests
    Implements IDisposable

    ''' <summary>
    ''' The training database that every query, procedure call and program call in these tests uses.
    ''' </summary>
    Private Const Conn As String = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps"
    ''' <summary>
    ''' UserID of the acting administrator; it is passed as the current user throughout, always with
    ''' institution 1.
    ''' </summary>
    Private Const Admin As Integer = 1
    ''' <summary>
    ''' Made before anything sets the explorer's connection (its constructor lists questions once one is set); setting
    ''' the connection here also gives PTFormAdaptor its connection.
    ''' </summary>
    Private Shared ReadOnly Viewer As New PatientExplorer.QAViewer() With {.ConnectionString = Conn,
        .UserInfo = New UID() With {.UserID = Admin, .UserName = "admin", .HomeInstitutionID = 1}.XMLString}
    ''' <summary>
    ''' ID of the test user, created again for each test instance by the constructor.
    ''' </summary>
    Private ReadOnly _user As Integer

    Public Sub New()
        ' Cleans up first, so rows left by an earlier run that stopped before Dispose cannot clash
        ' with the user name inserted next. xUnit makes a new instance for each test and disposes
        ' it afterwards.
        Dispose()
        ' Inserts a Person at institution 2, then a SystemUser with the same ID (type 0, level 1),
        ' then reads the ID back by name. The user has no UserCasePermission rows until a test
        ' inserts one.
        _user = CInt(Scalar("INSERT INTO Person (LastName, FirstName, DisplayName, InstitutionID) VALUES ('Patients', 'Test', 'Patients, Test', 2);
INSERT INTO SystemUser (UserID, UserName, UserType, AccessLevel, HomeInstitutionID) VALUES (LAST_INSERT_ID(), 't14.patients', 0, 1, 2);
SELECT UserID FROM SystemUser WHERE UserName = 't14.patients'"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every patient whose abbreviation starts with T14 is removed through the program's delete
        ' procedure, followed by its EventLog rows. This catches patients from every test,
        ' including those that failed halfway.
        For Each id As Integer In Column("SELECT PatientID FROM Patient WHERE PatientAbbrev LIKE 'T14%'", 0)
            Scalar("CALL cssp_DeleteAPatient(@p0, 1, 1); DELETE FROM EventLog WHERE PatientID = @p0", id)
        Next
        ' The test user's log rows and permissions are removed before its SystemUser and Person
        ' rows. When no such user exists, @u is NULL, the comparisons match nothing, and the batch
        ' does no harm.
        Scalar("SET @u = (SELECT UserID FROM SystemUser WHERE UserName = 't14.patients');
DELETE FROM EventLog WHERE PersonID = @u; DELETE FROM UserCasePermission WHERE UserID = @u;
DELETE FROM SystemUser WHERE UserID = @u; DELETE FROM Person WHERE PersonID = @u")
    End Sub

    Private Shared Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            ' ExecuteScalar gives the first column of the first row, or Nothing when no row comes
            ' back.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Collects column number field from every row, in reader order. An empty result gives an empty
    ''' list, which the abbreviation check relies on.
    ''' </summary>
    Private Shared Function Column(sql As String, field As Integer, ParamArray values() As Object) As List(Of Object)
        Dim list As New List(Of Object)
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    list.Add(dr(field))
                End While
            End Using
        End Using
        Return list
    End Function

    ''' <summary>
    ''' Calls a stored procedure as the program does (name, value pairs); returns the first column of the first row.
    ''' </summary>
    Private Shared Function CallProc(name As String, ParamArray args() As Object) As Object
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand(name, cn) With {.CommandType = CommandType.StoredProcedure}
            ' args alternate name and value, so ("@CaseID", 5, "@InstitutionID", 1) becomes two
            ' parameters. An odd count fails on args(i + 1).
            For i As Integer = 0 To args.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Saves a new Implant form into the case as FormBase.Submit does; returns its FormID.
    ''' </summary>
    Private Shared Function AddForm(caseID As Integer) As Integer
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand("cssp_AddPTForm", cn) With {.CommandType = CommandType.StoredProcedure}
            ' The output parameter receives the new FormID from the procedure and is read after
            ' ExecuteNonQuery.
            Dim id = cmd.Parameters.Add(New SqlParameter("@FormID", SqlDbType.Int) With {.Direction = ParameterDirection.Output})
            cmd.Parameters.AddWithValue("@CaseID", caseID)
            ' Form type 6, whose default name is checked to be "Implant" in the form-slot test.
            cmd.Parameters.AddWithValue("@FormTypeID", 6)
            cmd.Parameters.AddWithValue("@FormName", "Implant")
            cmd.Parameters.AddWithValue("@EventDate", DBNull.Value)
            cmd.Parameters.AddWithValue("@GUID", Guid.NewGuid.ToString)
            ' The first saved data, "<root><A>1</A></root>", is what the form history later keeps
            ' as the data before the update.
            cmd.Parameters.AddWithValue("@FormData", "<root><A>1</A></root>")
            cmd.Parameters.AddWithValue("@CurrentUserID", Admin)
            cmd.Parameters.AddWithValue("@CurrentUserInstitution", 1)
            cn.Open()
            cmd.ExecuteNonQuery()
            Return CInt(id.Value)
        End Using
    End Function

    ''' <summary>
    ''' Runs the action; any window other than the document up/download dialog is closed and its caption returned.
    ''' </summary>
    Private Shared Function NoDialogs(action As Action) As String()
        Dim shown As New List(Of String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' ToArray copies the forms before any are closed, because
                                   ' closing removes them from OpenForms. DownloadDialog is left
                                   ' open, and every other form is recorded and closed.
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not TypeOf x Is DownloadDialog).ToArray()
                                       shown.Add(f.Text)
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            ' The action runs on the test thread. The timer ticks only while a message loop runs,
            ' such as the one inside a modal dialog, so it catches dialogs that wait for input.
            action()
        End Using
        Return shown.ToArray()
    End Function

    Private Shared Function AddPatient(abbrev As String, fileNo As String) As PTDemographics
        Dim pt As New PTDemographics()
        ' AddNewPatient is called before the fields are set. Values given in mixed case are read
        ' back in uppercase by the patient test.
        pt.AddNewPatient(1)
        pt.LastName = "Roe"
        pt.FirstName = "Rita"
        pt.Sex = "F"
        pt.BirthDate = "1948-03-02"
        pt.FileNo = fileNo
        pt.PatientAbbrev = abbrev
        pt.Identifier = "T14-9876543210"
        ' A result above zero is taken as success; the patient test compares PatientID against
        ' later searches.
        Assert.True(pt.AddOrUpdatePatient(Conn, Admin, 1) > 0)
        Return pt
    End Function

    Private Shared Function AddCaseWithForm(ByRef caseID As Integer) As Integer
        ' The abbreviation starts with T14, so Dispose removes this patient and its case.
        Dim pid = AddPatient("T14F", "T14F").PatientID
        ' Adds a case of type 3 for today at institution 1.
        caseID = New PTCase().AddNewCase(3, pid, Date.Today, 1, Conn)
        Return AddForm(caseID)
    End Function

    <Fact>
    Public Sub PatientGetsTheNextFileNumberAndIsFoundUpdatedAndDeleted()
        Assert.Empty(NoDialogs(
            Sub()
                ' Reads the counter for case type 3 and builds the next file number from it. For
                ' example, 42 gives "S0010042", and saving the patient must raise the counter by
                ' one.
                Dim series = LastFileNo(3)
                Dim fileNo = "S001" & series.ToString("D4")
                Dim pt = AddPatient("T14A", fileNo)
                Assert.Equal(series + 1, LastFileNo(3))
                ' The patient's GUID is stored as 36-character text.
                Assert.Equal(36, Scalar("SELECT GUID FROM Patient WHERE PatientID = @p0", pt.PatientID).ToString().Length)

                Dim back As New PTDemographics()
                Assert.True(back.OpenPatient(pt.PatientID, Conn, Admin, 1))
                ' Names are stored in uppercase, so "Roe" comes back as "ROE".
                Assert.Equal("ROE", back.LastName)
                Assert.Equal(fileNo, back.FileNo)
                Assert.Equal("F", back.Sex)
                Assert.Equal("T14-9876543210", back.Identifier)
                Assert.Equal(pt.PatientID, PTDemographics.SearchPatientByFileNo(fileNo, Conn, Admin, 1))
                Assert.Equal(pt.PatientID, PTDemographics.SearchPatientByPatientAbbrev("T14A", Conn, Admin, 1))
                ' The full-name search takes "last, start of first" in any case; "roe, ri" finds
                ' Roe, Rita.
                Assert.Contains(pt.PatientID, PTDemographics.SearchPatientByFullName("roe, ri", Conn, Admin, 1).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PatientID"))))

                back.City = "Victoria"
                Assert.Equal(pt.PatientID, back.AddOrUpdatePatient(Conn, Admin, 1))
                Dim again As New PTDemographics()
                again.OpenPatient(pt.PatientID, Conn, Admin, 1)
                Assert.Equal("VICTORIA", again.City)
                again.Sex = Nothing
                ' Setting Sex to Nothing reads back as an empty string.
                Assert.Equal("", again.Sex)

                ' The patient panel's abbreviation check: taken at the institution, except by the patient being edited.
                Dim taken = Function(abbrev As String, inst As Integer, exclude As Integer) Column("CALL usp_IsPatientAbbrevExists(@p0, @p1, @p2)", 0, abbrev, inst, exclude).Count > 0
                ' The abbreviation check ignores case. It finds no match when the matching patient
                ' is the one excluded, or when the institution is another one.
                Assert.True(taken("t14a", 1, 0))
                Assert.False(taken("T14A", 1, pt.PatientID))
                Assert.False(taken("T14A", 2, 0))

                Assert.True(back.DeletePatient(pt.PatientID, Conn, Admin, 1))
                Assert.False(PTDemographics.IsPatientIDExist(pt.PatientID, Conn, Admin, 1))
                ' After deletion the file-number search returns 0, not an error.
                Assert.Equal(0, PTDemographics.SearchPatientByFileNo(fileNo, Conn, Admin, 1))
                ' The deleted patient no longer matches Dispose's abbreviation query, so its log
                ' rows are removed here.
                Scalar("DELETE FROM EventLog WHERE PatientID = @p0", pt.PatientID)
            End Sub))
    End Sub

    <Fact>
    Public Sub CaseIsAddedClosedReopenedTransferredAndDeleted()
        Assert.Empty(NoDialogs(
            Sub()
                Dim pid = AddPatient("T14C", "T14C").PatientID
                Dim ptc As New PTCase()
                Dim caseID = ptc.AddNewCase(3, pid, Date.Today, 1, Conn)
                Assert.True(caseID > 0)
                Assert.Equal("TAVI sales registry", PTCase.GetCaseTypeName(3, Conn))
                ' Status 9999 counts nothing before the close and 1 after it, so CloseACase is
                ' what sets it.
                Assert.Equal(0, PTCase.GetCaseNumberByStatus(pid, 9999, Conn))

                Assert.True(PTCase.CloseACase(caseID, Conn))
                Assert.Equal(1, PTCase.GetCaseNumberByStatus(pid, 9999, Conn))
                ' ReopenCaseDialog's call: status 8888 and the comment in the audit log.
                CallProc("cssp_ReopenCase", "@CaseID", caseID, "@InstitutionID", 1, "@CurrentUserID", Admin, "@UserName", "admin", "@Comments", "Form <B> missing")
                Assert.Equal(1, PTCase.GetCaseNumberByStatus(pid, 8888, Conn))
                ' The reopen comment is stored in the audit data with its angle brackets escaped,
                ' so "<B>" appears as "&lt;B&gt;".
                Assert.Contains("Form &lt;B&gt; missing", CStr(Scalar("SELECT EventData FROM EventLog WHERE EntityID = @p0 AND SourceID = 10 AND AccessTypeID = 18", caseID)))

                PTCase.TransferACase(caseID, 1, 2, Conn)
                Assert.Equal(2, CInt(Scalar("SELECT InstitutionID FROM PTCase WHERE CaseID = @p0", caseID)))
                ' A transfer from an institution the case is not at changes nothing.
                PTCase.TransferACase(caseID, 1, 1, Conn)
                ' The case is at institution 2, so a transfer that names institution 1 as its
                ' source leaves it there.
                Assert.Equal(2, CInt(Scalar("SELECT InstitutionID FROM PTCase WHERE CaseID = @p0", caseID)))

                ptc.DeleteCase(caseID, Conn)
                ' Counted by patient, so this checks that no case of the patient remains.
                Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM PTCase WHERE PatientID = @p0", pid)))
            End Sub))
    End Sub

    ''' <summary>
    ''' Access follows the user's permission for the case type, the institution and grants; a closed case can't be
    ''' signed; a user without access gets no form opened and no form data.
    ''' </summary>
    <Fact>
    Public Sub CaseAccessNeedsPermissionAndReachAndAFormIsNotOpenedWithoutIt()
        Assert.Empty(NoDialogs(
            Sub()
                Dim caseID As Integer
                ' caseID is filled through ByRef, and the form is saved in that case.
                Dim formID = AddCaseWithForm(caseID)
                ' Checks whether a user may sign the form, with institution 2 passed for every
                ' user.
                Dim canSign = Function(user As Integer) DataAdaptor.CanSigningForm(user, 2, formID, Conn)
                Assert.True(canSign(Admin))
                Assert.False(canSign(_user))
                Scalar("INSERT INTO UserCasePermission (UserID, CaseTypeID, AccessPermission) VALUES (@p0, 3, 3)", _user)
                ' A case-type permission alone is not enough while the case sits at institution 1
                ' only.
                Assert.False(canSign(_user))
                ' GrantAccessDialog's grant to the user's institution.
                CallProc("cssp_GrantAccessToInstitution", "@CaseID", caseID, "@InstitutionID", 2, "@MetaData", "<GrantAccessDataSet />",
                         "@CurrentUserID", Admin, "@CurrentUserInstitution", 1)
                ' After the grant to institution 2, the test user's home, signing becomes
                ' possible.
                Assert.True(canSign(_user))
                ' The access level returned after the grant equals the AccessPermission value 3
                ' inserted above.
                Assert.Equal(3, CInt(CallProc("cssp_CanAccessCase", "@CaseID", caseID, "@CurrentUserID", _user)))
                PTCase.CloseACase(caseID, Conn)
                ' Closing the case takes signing away again, and the next line shows that the case
                ' is read-only even for the admin.
                Assert.False(canSign(_user))
                Assert.True(CBool(CallProc("cssp_IsCaseReadOnly", "@CaseID", caseID, "@CurrentUserID", Admin)))

                ' PTFormAdaptor runs as the explorer's user, here none.
                Dim adaptor As New PatientExplorer.PTFormAdaptor()
                ' No user was set on this adaptor, so Open returns NoAccessPermission and
                ' ReadFormData returns an empty string.
                Assert.Equal(PatientExplorer.PTFormAdaptor.FormOpenResults.NoAccessPermission,
                             adaptor.Open(0, caseID, 6, formID, "Implant", False, False, 1, "GEN", "General Hospital"))
                Assert.Equal("", adaptor.ReadFormData(formID))
                ' The Q&A viewer's overload, by form ID alone.
                Assert.Equal(PatientExplorer.PTFormAdaptor.FormOpenResults.NoAccessPermission,
                             New PatientExplorer.PTFormAdaptor().Open(formID))
            End Sub))
    End Sub

    <Fact>
    Public Sub FormSlotIsFilledSignedWithdrawnRenamedAndDeleted()
        Assert.Empty(NoDialogs(
            Sub()
                Dim pid = AddPatient("T14S", "T14S").PatientID
                Dim caseID = New PTCase().AddNewCase(3, pid, Date.Today, 1, Conn)
                ' Reads the first column of the case's form list for type 3. It gives 0 while the
                ' slot is empty and the FormID once a form is saved.
                Dim slot = Function() CInt(Scalar("CALL usp_GetPTCaseFormList(@p0, 3, 0, 1, 1)", caseID))
                Assert.Equal(0, slot())
                Assert.Equal("Implant", DataAdaptor.GetFormDefaultName(6, Conn))
                Dim formID = AddForm(caseID)
                Assert.Equal(formID, slot())
                CallProc("cssp_UpdatePtForm", "@CaseID", caseID, "@FormID", formID, "@FormName", "Implant", "@EventDate", DBNull.Value,
                         "@FormData", "<root><A>2</A></root>", "@CurrentUserID", Admin, "@CurrentUserInstitution", 1)
                ' Opening the form returns the updated data, which shows that cssp_UpdatePtForm
                ' replaced it.
                Assert.Equal("<root><A>2</A></root>", CStr(CallProc("cssp_OpenPtForm", "@FormID", formID, "@CurrentUserID", Admin)))

                Assert.True(DataAdaptor.SigningForm(formID, Admin, 1, Conn))
                Assert.Equal(Admin, CInt(CallProc("cssp_GetFormSignatureInfo", "@FormID", formID)))
                ' Once the admin has signed the form, even the admin can no longer sign it.
                Assert.False(DataAdaptor.CanSigningForm(Admin, 1, formID, Conn))
                Assert.True(DataAdaptor.UnsigningForm(formID, "Wrong visit", Admin, 1, Conn))
                ' Unsigning stores the reason and leaves the form unlocked.
                Assert.Equal("Wrong visit", CStr(Scalar("SELECT UnsignReason FROM PTForm WHERE FormID = @p0 AND NOT Locked", formID)))
                DataAdaptor.RenamePtForm(formID, "Implant (redo)", Conn)
                Assert.Equal("Implant (redo)", CStr(Scalar("SELECT FormName FROM PTForm WHERE FormID = @p0", formID)))

                ' The history, newest first; the update's entry keeps the data before it, for restoring.
                Assert.Equal({"Rename", "Unlock form", "Signing form", "Open", "Update", "Create"},
                             Column("CALL cssp_GetFormHistory(@p0)", 2, formID).Select(Function(r) CStr(r)).ToArray())
                ' The update's log entry (AccessTypeID 2) keeps the data from before the update,
                ' the <A>1</A> from AddForm, so it can be restored.
                Assert.Equal("<root><A>1</A></root>", CStr(Scalar("SELECT EventData FROM EventLog WHERE SourceID = 11 AND EntityID = @p0 AND AccessTypeID = 2", formID)))

                Call New PTForm().DeletePTForm(caseID, formID, Conn)
                Assert.Equal(0, slot())
            End Sub))
    End Sub

    <Fact>
    Public Sub DocumentIsAttachedListedRenamedLockedAndDeleted()
        ' A fixed name containing a space, used again in the existence check. Its body is three
        ' bytes, which the DocBody length check expects.
        Dim file = Path.Combine(Path.GetTempPath(), "t14 scan.pdf")
        IO.File.WriteAllBytes(file, {1, 2, 3})
        Assert.Empty(NoDialogs(
            Sub()
                Dim pid = AddPatient("T14D", "T14D").PatientID
                Dim caseID = New PTCase().AddNewCase(3, pid, Date.Today, 1, Conn)
                Dim docID = PtDocument.ImportDocument(pid, caseID, file, Conn, Admin, 1)
                Assert.True(docID > 0)
                ' The attach check: the case holds this file already.
                Assert.True(PtDocument.IsDocumentExists(caseID, "t14 scan.pdf", ".pdf", Conn))
                Dim doc = Assert.Single(PtDocument.GetCaseDocumentList(caseID, Conn))
                Assert.Equal(docID, doc.DocID)
                ' The type name is taken from the extension, in uppercase.
                Assert.Equal("PDF", doc.DocTypeName)
                Assert.Equal(3, CInt(Scalar("SELECT LENGTH(DocBody) FROM PTDocument WHERE DocID = @p0", docID)))

                PtDocument.RenameDocument(docID, "scan.pdf", Conn, Admin, 1)
                Assert.Equal("scan.pdf", Assert.Single(PtDocument.GetCaseDocumentList(caseID, Conn)).FileName)
                ' After the rename, the old file name no longer counts as present in the case.
                Assert.False(PtDocument.IsDocumentExists(caseID, "t14 scan.pdf", ".pdf", Conn))
                Dim status = Function() CInt(Scalar("SELECT RowStatus FROM PTDocument WHERE DocID = @p0", docID))
                PtDocument.LockDocument(docID, Conn, Admin, 1)
                ' Locking sets RowStatus to 2, and unlocking sets it back to 1.
                Assert.Equal(2, status())
                PtDocument.UnlockDocument(docID, Conn, Admin, 1)
                Assert.Equal(1, status())
                PtDocument.DeleteDocument(docID, Conn, Admin, 1)
                ' After deletion the document is gone from the case list.
                Assert.Empty(PtDocument.GetCaseDocumentList(caseID, Conn))
            End Sub))
        IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' A question about a form shows in its Q&amp;A panel; another user's answer there takes it off the viewer's
    ''' not-answered list.
    ''' </summary>
    <Fact>
    Public Sub QuestionIsAnsweredInThePanelAndLeavesTheNotAnsweredList()
        Assert.Empty(NoDialogs(
            Sub()
                Dim caseID As Integer
                Dim formID = AddCaseWithForm(caseID)
                ' Populate's return value is compared before and after, so questions left by other
                ' runs do not matter.
                Dim before = Viewer.Populate()
                ' Page -1 matches the page the panel opens at below; the admin asks the question.
                CallProc("usp_AddQuestion", "@FormID", formID, "@PageNum", -1, "@CategoryID", 2, "@Question", "Which date?", "@UserID", Admin)
                Assert.Equal(before + 1, Viewer.Populate())

                Using panel As New QuestionAndAnswer.QAPanel()
                    ' The panel is opened as the test user, so the answer comes from a user other
                    ' than the one who asked.
                    panel.Open(formID, -1, New UID() With {.UserID = _user, .UserName = "t14.patients", .HomeInstitutionID = 2}.XMLString, Conn)
                    Assert.True(panel.HasQuestion)
                    Dim item = CType(panel.Controls.Find("flpQuestions", True)(0).Controls(0), QuestionAndAnswer.QAQuestionItem)
                    Assert.Equal("Clinical", item.Category)
                    Assert.Equal(Admin, item.QuestionUserID)
                    item.Controls.Find("txtChat", True)(0).Text = "The procedure date."
                    CType(item.Controls.Find("btnAdd", True)(0), Button).PerformClick()
                End Using
                ' The answer is stored with AnswerTypeID 1.
                Assert.Equal(1, CInt(Scalar("SELECT AnswerTypeID FROM QAAnswer a JOIN QAQuestion q ON q.QuestionID = a.QuestionID WHERE q.FormID = @p0", formID)))
                ' The answer brings the count back to its value before the question was added.
                Assert.Equal(before, Viewer.Populate())
            End Sub))
    End Sub

    ''' <summary>
    ''' The my-patients search box matches the start of the abbreviation, taking a typed wildcard as a plain character.
    ''' </summary>
    <Fact>
    Public Sub MyPatientsSearchTakesAWildcardAsPlainText()
        ' The abbreviation starts with T14, so Dispose removes the patient.
        AddPatient("T14W", "T14W")
        ' Without NoDialogs: the form itself must stay open for its grid to fill.
        Using f As New PatientExplorer.MyPatientsForm With {.UserID = Admin}
            f.Show()
            Dim box = CType(f.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("SearchToolStripTextBox")
            Dim grid = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView)
            ' Setting the box's text filters the grid at once; T14W matches its own row.
            box.Text = "T14W"
            Assert.Equal(1, grid.Rows.Count)
            box.Text = "T1*W"
            ' The "*" is matched literally, so "T1*W" finds nothing instead of matching T14W.
            Assert.Equal(0, grid.Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the last file numbers for institution 1 and returns the one for the first row of the
    ''' given case type, or -1 when no row has that type.
    ''' </summary>
    Private Shared Function LastFileNo(caseTypeID As Integer) As Integer
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand("usp_GetLastFileNo", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.AddWithValue("@InstitutionID", 1)
            cmd.Parameters.AddWithValue("@UserID", Admin)
            cn.Open()
            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    If CInt(dr("CaseTypeID")) = caseTypeID Then Return CInt(dr("LastFileNo"))
                End While
            End Using
        End Using
        Return -1
    End Function
End Class
