Imports System.Data.SqlClient
Imports System.Reflection
Imports CSAdmin
Imports PtDataAdaptor
Imports Xunit

''' <summary>
''' The administration tools' data over the SQL Server stand-in, through CSAdmin's own lists and dialogs (its Friend
''' classes are reached by name). Each test removes what it adds.
''' </summary>
Public Class AdminTests
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' Both the panel and Exec use this one database, so whatever a dialog saves can be read back
    ''' by a direct query or through the tools list. Connect Timeout=5 makes an unreachable server
    ''' fail a test after five seconds.
    ''' </summary>
    Private Const TrainingDb = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps;Connect Timeout=5"
    ''' <summary>
    ''' The case type ID that WithTestStudy inserts and then deletes. The permission and studies
    ''' lists find their row for it by this ID.
    ''' </summary>
    Private Const TestStudy = 901
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own panel and
    ''' tools list.
    ''' </summary>
    Private ReadOnly _panel As New ToolsPanel
    ''' <summary>
    ''' The panel's private tools list. It is read once in the constructor and then driven by Rows
    ''' and by the delete calls.
    ''' </summary>
    Private ReadOnly _list As Object

    Public Sub New()
        ' Initialises the panel on the training database with the system administrator user type,
        ' before its private list is read on the next line.
        _panel.InitAdminControl(TrainingDb, 1, 1, UID.UserTypes.SystemAdmin)
        _list = Member(_panel, "_toolsList")
    End Sub

    ''' <summary>
    ''' Resolves "CSAdmin." plus name in CSAdmin's assembly. The True argument lets Activator use a
    ''' non-public parameterless constructor. For an unknown name GetType returns Nothing and
    ''' CreateInstance throws.
    ''' </summary>
    Private Shared Function Make(name As String) As Object
        Return Activator.CreateInstance(GetType(ToolsPanel).Assembly.GetType("CSAdmin." & name), True)
    End Function

    ''' <summary>
    ''' Tries a property of that name first and falls back to a field. If neither exists, GetField
    ''' returns Nothing and the call throws NullReferenceException.
    ''' </summary>
    Private Shared Function Member(target As Object, name As String) As Object
        Dim p = target.GetType().GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, Flags).GetValue(target))
    End Function

    ''' <summary>
    ''' Looks the method up by name only, so an overloaded name raises AmbiguousMatchException. A
    ''' Sub returns Nothing.
    ''' </summary>
    Private Shared Function Run(target As Object, method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, Flags).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Calls the button's Click handler directly, with a Nothing sender, so the dialog's save code
    ''' runs without a real click. Dialogs whose button has another name, such as OK_Button, pass
    ''' that name.
    ''' </summary>
    Private Shared Sub OK(dialog As Object, Optional button As String = "btnOK")
        Run(dialog, button & "_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Shows a dialog of CSAdmin (its Load reads the database) with its properties set.</summary>
    Private Shared Function Open(name As String, ParamArray properties As Object()) As Object
        Dim dialog = Make(name)
        ' Properties come as name/value pairs: ("PersonID", -1) sets PersonID to -1. An odd count
        ' leaves the last name without a value and throws.
        For i = 0 To properties.Length - 1 Step 2
            ' Only public properties are found. SetValue needs the exact type, which is why
            ' InstitutionDialog is given -1S and CShort(id) rather than Integers.
            dialog.GetType().GetProperty(CStr(properties(i))).SetValue(dialog, properties(i + 1))
        Next
        ' The properties are set before Show because Show raises Load, which reads the database
        ' with them. Show is modeless, so the test carries on at once.
        dialog.Show()
        Return dialog
    End Function

    ''' <summary>Runs a procedure (or, with a space in it, SQL text) and returns the first value.</summary>
    Private Shared Function Exec(sql As String, ParamArray parameters As Object()) As Object
        ' Each call opens a new connection, and End Using disposes it.
        Using conn As New SqlConnection(TrainingDb), cmd As New SqlCommand(sql, conn)
            ' A text without spaces, such as "cssp_AddPerson2", runs as a stored procedure.
            ' "SELECT COUNT(*) FROM ..." runs as SQL text.
            If Not sql.Contains(" ") Then cmd.CommandType = CommandType.StoredProcedure
            For i = 0 To parameters.Length - 1 Step 2
                ' AddWithValue infers each parameter's SQL type from the .NET value passed.
                cmd.Parameters.AddWithValue(CStr(parameters(i)), parameters(i + 1))
            Next
            conn.Open()
            ' ExecuteScalar gives the first column of the first row, or Nothing when no row comes
            ' back.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NewPerson(lastName As String) As Integer
        ' Returns the procedure's first value as the new ID. The display name "Last, Ann" is the
        ' form that RowID later searches for.
        Return CInt(Exec("cssp_AddPerson2", "@PersonLastName", lastName, "@PersonFirstName", "Ann", "@DisplayName", lastName & ", Ann"))
    End Function

    ''' <summary>Runs action; any window other than CSAdmin's own (a message) is closed and fails the test.</summary>
    Private Shared Sub Quietly(action As Action)
        Dim messages As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside a modal window's loop. So it still fires every 50 ms while action is blocked on a
        ' window.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' ToList takes a snapshot first, because Close changes
                                       ' Application.OpenForms during the loop.
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Assembly IsNot GetType(ToolsPanel).Assembly).ToList()
                                           ' Keeps the texts of the window's top-level controls,
                                           ' so the failing assertion shows what the window said.
                                           messages.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                           f.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        ' Runs after the timer is disposed. A single window caught during action fails the test
        ' with its text.
        Assert.Empty(messages)
    End Sub

    ''' <summary>The list the tools view shows for id (e.g. C00 persons): column ID and Name of each row.</summary>
    Private Function Rows(id As String) As DataRow()
        Run(_list, "Open", "", "")
        Run(_list, "Open", id, "")
        ' Reads the list's underlying DataTable rather than the grid's DataView, so a search
        ' filter on the grid never hides rows from these checks.
        Return CType(Member(_list, "_dataSource"), DataTable).Rows.Cast(Of DataRow).ToArray()
    End Function

    Private Function RowID(id As String, name As String) As Integer
        ' Single throws when no row, or more than one row, has that name. This is why the tests
        ' make their names unique with GUID fragments.
        Return CInt(Rows(id).Single(Function(r) r("Name").ToString() = name)("ID"))
    End Function

    ''' <summary>A study (case type) the permission and studies lists offer, while action runs.</summary>
    Private Shared Sub WithTestStudy(action As Action)
        ' Inserted directly because the dialogs read their study lists on Load.
        Exec("INSERT INTO CaseType (CaseTypeID, CaseTypeName, ShortName) VALUES (@id, 'Test study', 'TST')", "@id", TestStudy)
        Try
            ' Quietly runs inside the Try, so the case type is deleted even when a window or an
            ' assertion fails the test.
            Quietly(action)
        Finally
            Exec("DELETE FROM CaseType WHERE CaseTypeID = @id", "@id", TestStudy)
        End Try
    End Sub

    <Fact>
    Public Sub ToolsViewListsEachCategoryAndSearchesByName()
        Quietly(Sub()
                    ' The first root's third child holds the person groups, named C1001 to C1003.
                    ' Those names are also list IDs: group 2 is listed as "C1002" below.
                    Dim groups = CType(Member(_panel, "_tree"), TreeView).Nodes(0).Nodes(2).Nodes.Cast(Of TreeNode)
                    Assert.Equal({"C1001", "C1002", "C1003"}, groups.Select(Function(n) n.Name))
                    ' The seeded administrator has ID 1 in both the C00 and C02 lists. B00 lists
                    ' study protocols and E00 lists institutions, as the later tests use them.
                    Assert.Equal(1, RowID("C00", "Administrator, System"))
                    Assert.Equal(1, RowID("C02", "Administrator, System"))
                    Assert.Contains("Registry protocol", Rows("B00").Select(Function(r) r("Name").ToString()))
                    Assert.Equal(1, RowID("E00", "General Hospital"))
                    ' Typing into the search box filters the grid's DataView. Within E00, "Gen"
                    ' leaves one row.
                    CType(Member(_list, "txtSearch"), TextBox).Text = "Gen"
                    Assert.Equal(1, CType(CType(Member(_list, "dgvItems"), DataGridView).DataSource, DataView).Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub PersonDialogAddsAndEditsAPersonThatTheToolsViewDeletes()
        ' Takes the first 8 hex digits of a GUID, so this run's name is unique and RowID's Single
        ' finds exactly one row.
        Dim lastName = "Test" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Quietly(Sub()
                    ' PersonID -1 opens the dialog for a new person.
                    Dim dialog = Open("PersonDialog", "PersonID", -1)
                    CType(Member(dialog, "PersonFirstNameTextBox"), TextBox).Text = "Ann"
                    Assert.False(CType(Member(dialog, "btnOK"), Button).Enabled, "a person needs a last name")
                    CType(Member(dialog, "PersonLastNameTextBox"), TextBox).Text = lastName
                    OK(dialog)
                    Dim id = RowID("C00", lastName & ", Ann")
                    Assert.True(id > 1000)
                    ' A second person of that name would be asked about.
                    Assert.Equal(1, Make("ATPersonDataSet").IsPersonExisted("Ann", lastName, ""))

                    ' Reopened with the saved ID, the dialog shows the short display name: the
                    ' last name plus the first initial, e.g. "Test1a2b3c4d, A.".
                    dialog = Open("PersonDialog", "PersonID", id)
                    Assert.Equal(lastName & ", A.", CType(Member(dialog, "ShortDisplayNameTextBox"), TextBox).Text)
                    Assert.True(CType(Member(dialog, "RowIsActiveCheckBox"), CheckBox).Checked)
                    Dim email = CType(Member(dialog, "EMailTextBox"), TextBox)
                    email.Text = "ann@example.org"
                    ' Pushes the text into the bound source now. By default a binding writes back
                    ' on validation, which a direct call to the Click handler never triggers.
                    email.DataBindings(0).WriteValue()
                    OK(dialog)
                    Assert.Equal("ann@example.org", Rows("C00").Single(Function(r) CInt(r("ID")) = id)("EMail"))

                    ' The person is deleted through the list's own DeleteAPerson, the same path
                    ' the tools view uses.
                    Run(_list, "DeleteAPerson", id)
                    Assert.DoesNotContain(id, Rows("C00").Select(Function(r) CInt(r("ID"))))
                End Sub)
    End Sub

    <Fact>
    Public Sub SystemUserDialogSavesTheUsersSettingsAndReadsThemBack()
        Dim id = NewPerson("Usertest")
        Try
            WithTestStudy(Sub()
                              ' Opened for the new person as a site administrator, with home
                              ' institution 1.
                              Dim dialog = Open("SystemUserDialog", "UserID", id, "HomeInstitutionID", 1, "UserType", UID.UserTypes.SiteAdmin)
                              Assert.Equal("Usertest, Ann", CType(Member(dialog, "lblFullName"), Label).Text)
                              CType(Member(dialog, "txtUserName"), TextBox).Text = "usertest@example.org"
                              ' Member returns Object, so Value is resolved late-bound at run
                              ' time.
                              Member(dialog, "ctlUserType").Value = UID.UserTypes.Researcher
                              Member(dialog, "ctlAccessLevel").Value = 1
                              Member(dialog, "ctlUserStatus").Value = 2
                              ' Switches to the second tab before looking for the permission rows,
                              ' as the read-back below does as well.
                              CType(Member(dialog, "TabControl1"), TabControl).SelectedIndex = 1
                              ' Picks the permission row whose CaseType is the test study. Single
                              ' fails if the study is missing or listed twice.
                              Dim study = CType(Member(dialog, "ctlPermissions"), Control).Controls.Cast(Of Object).Single(Function(c) c.CaseType = TestStudy)
                              ' Checking Modify is read back further down as the Value 3S.
                              Member(study, "rbtnModify").Checked = True
                              ' Ticks the first item of each list, which is read back further down
                              ' as CheckedIndices {0}.
                              For Each box In {"ctlUserGroups", "ctlReportCategory", "clstHospital"}
                                  CType(Member(dialog, box), CheckedListBox).SetItemChecked(0, True)
                              Next
                              OK(dialog)

                              dialog = Open("SystemUserDialog", "UserID", id, "HomeInstitutionID", 1, "UserType", UID.UserTypes.SiteAdmin)
                              Assert.Equal("usertest@example.org", CType(Member(dialog, "txtUserName"), TextBox).Text)
                              ' The expected values are Shorts (1S, 2S) because the boxed values
                              ' are compared with their types, and an Integer 1 would not equal a
                              ' Short 1.
                              Assert.Equal({UID.UserTypes.Researcher, 1S, 2S}, {Member(dialog, "ctlUserType").Value, Member(dialog, "ctlAccessLevel").Value, Member(dialog, "ctlUserStatus").Value})
                              ' Home institution 1 is General Hospital, the E00 row with ID 1.
                              Assert.Equal("General Hospital", CType(Member(dialog, "cboInstitution"), ComboBox).Text)
                              For Each box In {"ctlUserGroups", "ctlReportCategory", "clstHospital"}
                                  Assert.Equal({0}, CType(Member(dialog, box), CheckedListBox).CheckedIndices.Cast(Of Integer))
                              Next
                              CType(Member(dialog, "TabControl1"), TabControl).SelectedIndex = 1
                              Assert.Equal(3S, CType(Member(dialog, "ctlPermissions"), Control).Controls.Cast(Of Object).Single(Function(c) c.CaseType = TestStudy).Value)
                              dialog.Close()
                          End Sub)
        Finally
            ' Runs even when the dialog part fails. The system user row is removed before the
            ' person row.
            Exec("cssp_DeleteSystemUser", "@UserID", id)
            Exec("cssp_DeletePerson", "@PersonID", id)
        End Try
        ' No permission row may be left for the user, including the Modify permission set above.
        Assert.Equal(0, Exec("SELECT COUNT(*) FROM UserCasePermission WHERE UserID = @id", "@id", id))
        ' The administrator stays.
        Assert.Throws(Of SqlException)(Sub() Exec("cssp_DeleteSystemUser", "@UserID", 1))
    End Sub

    <Fact>
    Public Sub InstitutionDialogAddsAndEditsAnInstitutionWithItsStudies()
        Dim name = "Test Hospital " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim id As Integer
        Try
            WithTestStudy(Sub()
                              ' -1S is the new-institution value, given as a Short to match the
                              ' property.
                              Dim dialog = Open("InstitutionDialog", "InstitutionID", -1S)
                              CType(Member(dialog, "InstitutionNameTextBox"), TextBox).Text = name
                              CType(Member(dialog, "InstitutionAbbrevTextBox"), TextBox).Text = "TST"
                              CType(Member(dialog, "cboCountry"), ComboBox).Text = "Canada"
                              OK(dialog)
                              ' The ID is kept in the outer variable so that Finally can delete
                              ' the institution even if a later step fails.
                              id = RowID("E00", name)

                              dialog = Open("InstitutionDialog", "InstitutionID", CShort(id))
                              Assert.Equal("Canada", CType(Member(dialog, "cboCountry"), ComboBox).Text)
                              CType(Member(dialog, "Address1TextBox"), TextBox).Text = "1 Main Street"
                              Dim studies = CType(Member(dialog, "StudiesListBox"), CheckedListBox)
                              ' FindIndex returns -1 if the test study is not listed, and
                              ' SetItemChecked(-1) then throws.
                              studies.SetItemChecked(studies.Items.Cast(Of FenraLix.ItemWithID).ToList().FindIndex(Function(s) s.ID = TestStudy), True)
                              OK(dialog)

                              dialog = Open("InstitutionDialog", "InstitutionID", CShort(id))
                              Assert.Equal("1 Main Street", CType(Member(dialog, "Address1TextBox"), TextBox).Text)
                              Assert.Equal({TestStudy}, CType(Member(dialog, "StudiesListBox"), CheckedListBox).CheckedItems.Cast(Of FenraLix.ItemWithID).Select(Function(s) CInt(s.ID)))
                              dialog.Close()
                          End Sub)
        Finally
            ' id stays 0 when the institution was never found in the list, and then nothing is
            ' deleted.
            If id > 0 Then Exec("cssp_DeleteInstitution", "@InstitutionID", id)
        End Try
        Assert.Empty(Rows("E00").Where(Function(r) r("Name").ToString() = name))
    End Sub

    <Fact>
    Public Sub StudyProtocolDialogAddsAndEditsAProtocol()
        Dim code = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim id As Integer
        Try
            Quietly(Sub()
                        ' StudyProtocolID takes an Integer, unlike InstitutionID. -1 opens a new
                        ' protocol.
                        Dim dialog = Open("StudyProtocolDialog", "StudyProtocolID", -1)
                        CType(Member(dialog, "NameTextBox"), TextBox).Text = "Protocol " & code
                        CType(Member(dialog, "CodeTextBox"), TextBox).Text = code
                        OK(dialog, "OK_Button")
                        id = RowID("B00", "Protocol " & code)

                        dialog = Open("StudyProtocolDialog", "StudyProtocolID", id)
                        Assert.Equal(code, CType(Member(dialog, "CodeTextBox"), TextBox).Text)
                        CType(Member(dialog, "cboCountry"), ComboBox).Text = "Canada"
                        OK(dialog, "OK_Button")
                        Assert.Equal("Canada", Rows("B00").Single(Function(r) CInt(r("ID")) = id)("CountryName"))
                    End Sub)
        Finally
            ' Runs with id 0 if the protocol was never found, in which case the DELETE matches no
            ' row.
            Exec("DELETE FROM StudyProtocol WHERE StudyProtocolID = @id", "@id", id)
        End Try
    End Sub

    <Fact>
    Public Sub GroupPersonDialogAddsAMemberThatTheToolsViewRemoves()
        Dim id = NewPerson("Grouptest")
        Try
            Quietly(Sub()
                        ' Group 2 appears as "C1002" in the tools list. PersonName and GroupName
                        ' are supplied here because the membership is new.
                        Dim dialog = Open("GroupPersonDialog", "PersonID", id, "PersonGroupID", 2, "PersonName", "Grouptest, Ann", "GroupName", "Triage")
                        CType(Member(dialog, "InstitutionComboBox"), ComboBox).Text = "General Hospital"
                        OK(dialog)
                        Assert.Equal("General Hospital", Rows("C1002").Single(Function(r) CInt(r("ID")) = id)("InstitutionName"))

                        ' Reopened without the names, the dialog still shows "Triage". So for an
                        ' existing membership the dialog reads the group name from its data.
                        dialog = Open("GroupPersonDialog", "PersonID", id, "PersonGroupID", 2)
                        Assert.Equal("Triage", CType(Member(dialog, "GroupNameLabel"), Label).Text)
                        Assert.Equal("General Hospital", CType(Member(dialog, "InstitutionComboBox"), ComboBox).Text)
                        dialog.Close()

                        ' The arguments are the group first, then the person.
                        Run(_list, "DeletePersonGroupItem", 2, id)
                        Assert.Empty(Rows("C1002").Where(Function(r) CInt(r("ID")) = id))
                    End Sub)
        Finally
            ' The person is removed whether the membership steps passed or failed.
            Exec("cssp_DeletePerson", "@PersonID", id)
        End Try
    End Sub
End Class
