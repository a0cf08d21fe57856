Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

''' <summary>
''' The program's start as a user meets it: the main window runs its logon against the seeded
''' database (through the SQL Server stand-in). Modal windows are answered by a timer that runs
''' inside their message loop.
''' </summary>
Public Class LanleToTests
    ''' <summary>
    ''' The production database that the main window logs on to; the failed-logon count below is
    ''' read from the same database.
    ''' </summary>
    Private Const Prod As String = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Prod;User ID=csps;Password=csps"

    ''' <summary>
    ''' Counts EventLog rows with AccessTypeID 10. The logon test reads the count before and after
    ''' its run and compares the difference, so rows left by earlier runs do not matter.
    ''' </summary>
    Private Shared Function FailedLogons() As Integer
        Using cn As New SqlConnection(Prod), cmd As New SqlCommand("SELECT COUNT(*) FROM EventLog WHERE AccessTypeID = 10", cn)
            cn.Open()
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>The texts a message box shows (Mono keeps them in private fields of its form).</summary>
    Private Shared Function Texts(f As Form) As String
        ' Starts with the caption and adds every private String field declared on the form's own
        ' type, so the message is found whichever field holds it. A field that is Nothing still
        ' joins as an empty piece.
        Dim all As New List(Of String) From {f.Text}
        For Each field In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) Then all.Add(CStr(field.GetValue(f)))
        Next
        ' The pieces are joined with "|" so a test can search the whole text with Contains without
        ' knowing which field held it.
        Return String.Join("|", all)
    End Function

    <Fact>
    Public Sub StartReachesTheLogonAndRefusesAWrongPasswordAndAnEmptyUserName()
        ' Read before the window starts, because the assertion at the end checks only the
        ' difference.
        Dim before = FailedLogons()
        Dim logons As Integer, messages As New List(Of String), answered As New List(Of Form)
        Dim main As New LanleTo.CSPSMain()
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    ' ToArray copies the open forms first, because answering a dialog closes it
                    ' and would change the collection during the loop.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        ' A dialog that is still showing at the next tick is skipped through the
                        ' answered list, so each one is answered once.
                        If Not f.Modal OrElse Not f.Visible OrElse answered.Contains(f) Then Continue For
                        answered.Add(f)
                        If TypeOf f Is LanleTo.LoginDialog Then
                            logons += 1
                            Dim login = CType(f, LanleTo.LoginDialog)
                            ' The logon dialog is answered three times: first "admin" with a wrong
                            ' password, then with an empty user name and password. The third time
                            ' logons is 3, so the Cancel_Button is clicked instead of OK.
                            Select Case logons
                                Case 1 : login.UserName = "admin" : f.Controls.Find("txtPassword", True)(0).Text = "wrong"
                                Case 2 : login.UserName = "" : f.Controls.Find("txtPassword", True)(0).Text = ""
                            End Select
                            CType(f.Controls.Find(If(logons < 3, "OK_Button", "Cancel_Button"), True)(0), Button).PerformClick()
                        Else
                            ' Any other modal form is treated as a message box. Its texts are kept
                            ' for the assertions, and it is closed with OK.
                            messages.Add(Texts(f))
                            f.DialogResult = DialogResult.OK
                        End If
                    Next
                End Sub
            t.Start()
            ' Runs the main window's message loop. The timer ticks inside that loop and inside
            ' each modal loop it opens, so every dialog in the run is answered by the handler
            ' above.
            Application.Run(main)
        End Using

        Assert.Equal(3, logons)
        ' Only the two refusals: the failed logon's external address comes from the stand-in (stubs/ExternalIp).
        Assert.Equal(2, messages.Count)
        Assert.Contains(messages, Function(m) m.Contains("The user name or password is wrong."))
        Assert.Contains(messages, Function(m) m.Contains("Please enter your user name and password."))
        ' Only one new row is expected, so of the two refusals only the wrong password adds to the
        ' count.
        Assert.Equal(before + 1, FailedLogons())
    End Sub

    ''' <summary>Runs click and answers the file dialog it opens (Mono's) with path, typed into its file name box.</summary>
    Private Shared Sub WithFile(path As String, click As Action)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    ' Only modal, visible forms are handled, which here is the file dialog. Its
                    ' file-name box is the ComboBox of exactly that type (not a subclass) whose
                    ' DropDown style allows typing.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToArray()
                        f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                        ' Clicking the button captioned "Save" or "Open" accepts the typed path
                        ' and closes the dialog, so click can return.
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                    Next
                End Sub
            t.Start()
            click()
        End Using
    End Sub

    <Fact>
    Public Sub SavedEventLogFilterComesBackWithItsUserBeforeTheSearch()
        ' A new GUID in the temp folder gives each run its own file, so runs never load each
        ' other's saved filter.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim filter As New LanleTo.EventLogFilter With {.Dock = DockStyle.Fill}
        Using host As New Form()
            host.Controls.Add(filter)
            host.Show()
            filter.Open(Prod)
            Dim user = CType(filter.Controls.Find("txtUserID", True)(0), TextBox)
            Dim strip = CType(filter.Controls.Find("ToolStrip1", True)(0), ToolStrip)
            user.Text = "1"
            ' ValidateChildren makes the typed user ID take effect before saving, as leaving the
            ' box would.
            filter.ValidateChildren()
            WithFile(file, Sub() strip.Items("tbtnSave").PerformClick())
            ' The reset between saving and loading is checked by the next assertion, so the user
            ' ID can only come back from the loaded file.
            strip.Items("tbtnReset").PerformClick()
            Assert.DoesNotContain("[PersonID]", filter.SearchCondition)
            WithFile(file, Sub() strip.Items("tbtnLoad").PerformClick())
            Assert.Equal("1", user.Text)
            Assert.Contains("[PersonID]=1", filter.SearchCondition)
        End Using
        ' The file is deleted only after the host is disposed; an assertion that fails earlier
        ' leaves it in the temp folder.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SavedEventLogFilterComesBackWithItsCustomPeriod()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim filter As New LanleTo.EventLogFilter With {.Dock = DockStyle.Fill}
        Using host As New Form()
            host.Controls.Add(filter)
            host.Show()
            filter.Open(Prod)
            Dim period = CType(filter.Controls.Find("ctlLogTime", True)(0), LanleTo.LoggedTime)
            Dim strip = CType(filter.Controls.Find("ToolStrip1", True)(0), ToolStrip)
            period.SelectedIndex = LanleTo.LoggedTime.LoggedTimeTypes.Custom
            filter.StartDate = #2026-12-01#
            filter.EndDate = #2026-12-05#
            WithFile(file, Sub() strip.Items("tbtnSave").PerformClick())
            strip.Items("tbtnReset").PerformClick()
            WithFile(file, Sub() strip.Items("tbtnLoad").PerformClick())
            ' The condition holds the start date converted to UTC and formatted by the current
            ' culture, so the expected text is built the same way rather than written out.
            Assert.Contains(String.Format("BETWEEN '{0}'", #2026-12-01#.ToUniversalTime), filter.SearchCondition)
        End Using
        IO.File.Delete(file)
    End Sub
End Class
