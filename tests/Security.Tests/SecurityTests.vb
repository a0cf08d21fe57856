Imports System.ComponentModel
Imports System.Data.SqlClient
Imports CSUser
Imports Xunit

''' <summary>
''' CSSecurity's jobs against the SQL Server stand-in (CSPS_Training). Each test gets its own user,
''' made from the seeded administrator's row and removed afterwards with all it left behind.
''' </summary>
Public Class SecurityTests
    Implements IDisposable

    ''' <summary>
    ''' The tests share this training database with the other suites, so each one creates and
    ''' removes its own user there.
    ''' </summary>
    Private Const Conn As String = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps"
    ''' <summary>
    ''' This is the seeded administrator's password; the test user is given the administrator's
    ''' stored password value, so the same text logs it on as well.
    ''' </summary>
    Private Const AdminPassword As String = "Admin#2026"
    Private Const NewPassword As String = "Secur1ty!"
    ''' <summary>
    ''' The fixed name, full name and domain account let Cleanup find everything the test user left
    ''' behind.
    ''' </summary>
    Private Const TestUser As String = "t13.security"
    Private Const TestFullName As String = "Security, Test"
    Private Const TestDomainUser As String = "T13\security"
    Private Const Cleanup As String = "SET @t13 = (SELECT UserID FROM SystemUser WHERE UserName = @user);
DELETE FROM TrustedComputerUser WHERE DomainUserName = @domain OR UserID = @t13;
DELETE FROM SecureQuestion WHERE DomainUserName = @domain;
DELETE FROM UserInstitution WHERE UserID = @t13;
DELETE FROM EventLog WHERE PersonID = @t13;
DELETE FROM SystemUser WHERE UserID = @t13;
DELETE FROM Person WHERE PersonID = @t13;"

    ''' <summary>
    ''' Cleanup runs first in case an earlier run stopped before Dispose; then a person and a user
    ''' with the same ID are created, with user type 1, two institutions and MustChangePwd set, so
    ''' the first logon demands a new password.
    ''' </summary>
    Public Sub New()
        Execute(Cleanup)
        Execute("INSERT INTO Person (LastName, FirstName, DisplayName, InstitutionID) VALUES ('Security', 'Test', @full, 1);
SET @t13 = LAST_INSERT_ID();
INSERT INTO SystemUser (UserID, UserName, Password, UserType, AccessLevel, HomeInstitutionID, MustChangePwd)
    SELECT @t13, @user, u.Password, 1, 1, 1, TRUE FROM SystemUser u WHERE u.UserName = 'admin';
INSERT INTO UserInstitution (UserID, InstitutionID) VALUES (@t13, 1), (@t13, 2);")
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, so the user and its rows are removed even when the test
    ''' failed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Execute(Cleanup)
    End Sub

    ''' <summary>
    ''' Every batch is given the same three parameters, whether or not its SQL uses them.
    ''' </summary>
    Private Shared Sub Execute(sql As String)
        Using cn As New SqlConnection(Conn), cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@user", TestUser)
            cmd.Parameters.AddWithValue("@full", TestFullName)
            cmd.Parameters.AddWithValue("@domain", TestDomainUser)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs code that may open modal windows: ChangePasswordDialog gets oldPwd and newPwd typed in and
    ''' OK pressed; every message box is closed. Returns the message boxes' captions (an error report
    ''' from CSErrorHandler has the product name as its caption).
    ''' </summary>
    Private Shared Function Drive(action As Action, Optional oldPwd As String = "", Optional newPwd As String = "") As String()
        ' Only windows that are not the password dialog add their captions here, so an empty
        ' result means no message box appeared.
        Dim captions As New List(Of String)
        Dim handled As New HashSet(Of Form)
        ' The ticks have to run while action waits inside a modal window, which is how the dialogs
        ' get filled and closed.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        ' HashSet.Add returns False for a form already handled, so each window is
                        ' dealt with once even if it stays open across ticks.
                        If Not handled.Add(f) Then Continue For
                        If TypeOf f Is ChangePasswordDialog Then
                            ' The old password goes in through the dialog's property, and the new
                            ' one is typed into both boxes so that they match.
                            CType(f, ChangePasswordDialog).OldPassword = oldPwd
                            f.Controls.Find("NewPasswordTextBox", True)(0).Text = newPwd
                            f.Controls.Find("ConfirmPasswordTextBox", True)(0).Text = newPwd
                            CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                        Else
                            ' Any other window, a message box included, has its caption recorded
                            ' and is then closed.
                            captions.Add(f.Text)
                            f.Close()
                        End If
                    Next
                End Sub
            t.Start()
            action()
        End Using
        Return captions.ToArray()
    End Function

    Private Shared Function Authenticate(sec As CSSecurity, userName As String, password As String) As CSSecurity.LogonResults
        Dim result As CSSecurity.LogonResults
        ' Any message box shown during the logon fails the test, because Drive must return no
        ' captions.
        Assert.Empty(Drive(Sub() result = sec.UserAuthentication(Conn, userName, password)))
        Return result
    End Function

    Private Shared Function LogOn(userName As String, password As String) As CSSecurity
        Dim sec As New CSSecurity()
        Assert.Equal(CSSecurity.LogonResults.Succeed, Authenticate(sec, userName, password))
        Return sec
    End Function

    ''' <summary>
    ''' A refused logon must come back as NoAccount with no message shown, whether the name or the
    ''' password was wrong.
    ''' </summary>
    Private Shared Function Refused(userName As String, password As String) As Boolean
        Return Authenticate(New CSSecurity(), userName, password) = CSSecurity.LogonResults.NoAccount
    End Function

    <Fact>
    Public Sub SeededAdministratorLogsOnAndAWrongPasswordOrUnknownUserHasNoAccount()
        Dim admin As CSSecurity = LogOn("admin", AdminPassword)
        Assert.Equal(1, admin.UserID)
        Assert.Equal(PtDataAdaptor.UID.UserTypes.SystemAdmin, admin.UserType)
        Assert.Equal("General Hospital", admin.HomeInstitutionName)
        Assert.True(admin.CanChangeHomeInstitution)
        ' A near-miss password is refused in the same way as an unknown user name.
        Assert.True(Refused("admin", "Admin#2025"))
        Assert.True(Refused("nobody.t13", AdminPassword))
    End Sub

    <Fact>
    Public Sub TrustedComputerLogsOnUntilRemoved()
        ' The test user logs on with the administrator's password, which it was created with.
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        Dim trusted As New CSSecurity()
        Dim found As Boolean, other As Boolean, removed As Boolean
        Assert.Empty(Drive(Sub()
                                   ' The trust is stored for one computer and domain account pair:
                                   ' a fresh object logs on from that pair, a different computer
                                   ' does not, and after removal the pair no longer works.
                                   sec.AddTrustedLogin("T13-CPU", TestDomainUser, Conn)
                                   found = trusted.TrustedLogin("T13-CPU", TestDomainUser, Conn)
                                   other = New CSSecurity().TrustedLogin("OTHER-CPU", TestDomainUser, Conn)
                                   sec.RemoveTrustedLogin("T13-CPU", TestDomainUser, Conn)
                                   removed = Not New CSSecurity().TrustedLogin("T13-CPU", TestDomainUser, Conn)
                               End Sub))
        Assert.True(found)
        ' The trusted logon fills the new object with the same user's ID and full name as the
        ' password logon.
        Assert.Equal(sec.UserID, trusted.UserID)
        Assert.Equal(TestFullName, trusted.UserFullName)
        Assert.False(other)
        Assert.True(removed)
    End Sub

    <Fact>
    Public Sub ProdLogonLetsTheWindowsAccountLogOnToTraining()
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        sec.DomainUserName = TestDomainUser
        Dim windows As New CSSecurity With {.DomainUserName = TestDomainUser}
        Dim before As Boolean, after As Boolean
        Assert.Empty(Drive(Sub()
                                   ' Before EnsureUserInQA the Windows account cannot log on;
                                   ' afterwards an object that knows only the domain account logs
                                   ' on as the same user.
                                   before = New CSSecurity With {.DomainUserName = TestDomainUser}.LogonWindowsAuthentication(Conn)
                                   sec.EnsureUserInQA(Conn)
                                   after = windows.LogonWindowsAuthentication(Conn)
                               End Sub))
        Assert.False(before)
        Assert.True(after)
        Assert.Equal(sec.UserID, windows.UserID)
    End Sub

    <Fact>
    Public Sub ForcedPasswordChangeNeedsTheOldPassword()
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        Assert.True(sec.MustChangePwd)

        ' With a wrong old password the dialog still opens once, giving the only caption, but the
        ' password stays unchanged, so the new one is refused.
        Assert.Equal({"Change password"}, Drive(Sub() sec.ChangePassword(Conn, sec.UserID, sec.UserName, ""), "Wrong#2026", NewPassword))
        Assert.True(Refused(TestUser, NewPassword))

        ' With the right old password the change goes through: the old password is refused, and
        ' logging on with the new one no longer demands a change.
        Assert.Equal({"Change password"}, Drive(Sub() sec.ChangePassword(Conn, sec.UserID, sec.UserName, ""), AdminPassword, NewPassword))
        Assert.True(Refused(TestUser, AdminPassword))
        Assert.False(LogOn(TestUser, NewPassword).MustChangePwd)
    End Sub

    <Fact>
    Public Sub SecureQuestionIsStoredAndResetsAPasswordOnlyWithItsAnswer()
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        sec.DomainUserName = TestDomainUser
        Dim stored As Boolean, read As Boolean, wrong As Boolean, reset As Boolean
        Assert.Empty(Drive(Sub()
                                   ' The question is cleared before GetSecureQuestion, so reading
                                   ' it back proves it came from the database; the answer is
                                   ' expected back too.
                                   sec.SecureQuestion = "First pet?"
                                   sec.SecureAnswer = "Rex"
                                   stored = sec.SetSecureQuestion(Conn)
                                   sec.SecureQuestion = ""
                                   read = sec.GetSecureQuestion(Conn)
                               End Sub))
        Assert.True(stored)
        Assert.True(read)
        Assert.Equal("First pet?", sec.SecureQuestion)
        Assert.Equal("Rex", sec.SecureAnswer)

        ' A wrong answer still opens the change password window but returns False and leaves the
        ' password as it was.
        Assert.Equal({"Change password"}, Drive(Sub() wrong = sec.ResetUserPasswrod(Conn, NewPassword, "First pet?", "Max")))
        Assert.False(wrong)
        Assert.True(Refused(TestUser, NewPassword))

        ' The answer is compared without regard to case, since lower-case rex succeeds against the
        ' stored Rex.
        Assert.Equal({"Change password"}, Drive(Sub() reset = sec.ResetUserPasswrod(Conn, NewPassword, "First pet?", "rex")))
        Assert.True(reset)
        ' LogOn asserts success, so this line is what checks that the reset password now works.
        LogOn(TestUser, NewPassword)
    End Sub

    <Fact>
    Public Sub SwitchedHomeInstitutionIsKeptForTheNextLogon()
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        Assert.True(sec.CanChangeHomeInstitution)
        ' Switching to institution 2 updates the abbreviation at once; the fresh logon below shows
        ' that the switch was saved.
        Assert.Empty(Drive(Sub() sec.ChangeHomeInstitution(2, "Community Hospital", Conn)))
        Assert.Equal("COM", sec.HomeInstitutionAbbrev)

        Dim again As CSSecurity = LogOn(TestUser, AdminPassword)
        Assert.Equal(2S, again.HomeInstitutionID)
        Assert.Equal("Community Hospital", again.HomeInstitutionName)
        ' Both institutions granted by the constructor stay accessible after the switch.
        Assert.Equal(2, again.AccessibleInstitutions.Count)
    End Sub

    <Fact>
    Public Sub SecondLogonOnTheSameObjectKeepsItsInstitutions()
        ' The program keeps one CSSecurity (g_Security) and logs on with it again.
        Dim sec As CSSecurity = LogOn(TestUser, AdminPassword)
        ' A second logon on the same object must not add the institutions again, so the count
        ' stays at 2.
        Assert.Equal(CSSecurity.LogonResults.Succeed, Authenticate(sec, TestUser, AdminPassword))
        Assert.Equal(2, sec.AccessibleInstitutions.Count)
    End Sub

    ''' <summary>
    ''' This subclass exposes the protected focus and validation handlers of the RalbeVex box.
    ''' </summary>
    Private Class TestUserNameBox
        Inherits RalbeVex.UserNameBox
        Public Sub GetFocus()
            OnGotFocus(EventArgs.Empty)
        End Sub
        Public Sub Validate()
            OnValidating(New CancelEventArgs())
        End Sub
    End Class

    <Fact>
    Public Sub EventLogFilterListsUsersAndFindsTheChosenOnesPerson()
        Dim id As Integer = LogOn(TestUser, AdminPassword).UserID
        Using box As New TestUserNameBox With {.ConnectionString = Conn}
            Assert.Empty(Drive(Sub()
                                       ' Getting focus is expected to fill the autocomplete list
                                       ' from the database, and validating the typed full name
                                       ' then turns it into that person's ID.
                                       box.GetFocus()
                                       box.Text = TestFullName
                                       box.Validate()
                                   End Sub))
            Assert.Contains("Administrator, System", box.AutoCompleteCustomSource.Cast(Of String)())
            Assert.Contains(TestFullName, box.AutoCompleteCustomSource.Cast(Of String)())
            ' The person ID equals the user ID because the constructor inserts the SystemUser row
            ' under the Person row's new ID.
            Assert.Equal(id.ToString(), box.PersonID)
        End Using
    End Sub

End Class
