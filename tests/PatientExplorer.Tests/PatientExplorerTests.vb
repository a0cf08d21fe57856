Imports PatientExplorer
Imports PtDataAdaptor
Imports Xunit

Public Class PatientExplorerTests

    ''' <summary>
    ''' Builds the UID XML for user 7 with the given type, level and home institution. The enums are
    ''' written as their Short values, and CanViewPatientID is always True.
    ''' </summary>
    Private Shared Function User(type As UID.UserTypes, level As UID.AccessLevels, home As Integer) As String
        Return $"<UID><UserID>7</UserID><UserName>tester</UserName><UserType>{CShort(type)}</UserType><AccessLevel>{CShort(level)}</AccessLevel><HomeInstitutionID>{home}</HomeInstitutionID><CanViewPatientID>True</CanViewPatientID></UID>"
    End Function

    ''' <summary>
    ''' Returns a panel with every required field filled, including file number "S0070042". Each
    ''' test changes one field, so that field alone decides the result.
    ''' </summary>
    Private Shared Function CompletePanel() As DemographicPanel
        Dim p As New DemographicPanel()
        p.LastNameTextBox.Text = "DOE"
        p.FirstNameTextBox.Text = "JANE"
        p.PatientAbbrevTextbox.Text = "JDO"
        p.SexOptions.Value = "F"
        p.BirthDateDateTimePicker.Text = "1950-03-04"
        p.FileNoTextbox.Text = "S0070042"
        Return p
    End Function

    ''' <summary>
    ''' Valid numbers are four digits, or seven digits with an optional uppercase letter prefix. For
    ''' example, "0070042" passes with no prefix, while "s0070042" (lowercase), "12345" (five
    ''' digits) and "S007004" (six digits) fail.
    ''' </summary>
    <Theory>
    <InlineData("1234", True)>
    <InlineData("S0070042", True)>
    <InlineData("TAV0070042", True)>
    <InlineData("0070042", True)>
    <InlineData("12345", False)>
    <InlineData("s0070042", False)>
    <InlineData("S007004", False)>
    Public Sub FileNumbersAreFourDigitsOrAPrefixAndSevenDigits(fileNo As String, valid As Boolean)
        Dim p = CompletePanel()
        p.FileNoTextbox.Text = fileNo
        Assert.Equal(valid, p.RequiredFieldsCompleted)
    End Sub

    <Fact>
    Public Sub DemographicsNeedNamesAnAbbreviationOfThreeSexAndAPastBirthDate()
        Assert.True(CompletePanel().RequiredFieldsCompleted)
        ' A single space counts as an empty last name.
        Dim p = CompletePanel() : p.LastNameTextBox.Text = " "
        Assert.False(p.RequiredFieldsCompleted)
        p = CompletePanel() : p.PatientAbbrevTextbox.Text = "JD"
        Assert.False(p.RequiredFieldsCompleted)
        p = CompletePanel() : p.SexOptions.Value = ""
        Assert.False(p.RequiredFieldsCompleted)
        ' A birth date two days after today is refused; only past dates are accepted.
        p = CompletePanel() : p.BirthDateDateTimePicker.Text = Date.Today.AddDays(2).ToString("yyyy-MM-dd")
        Assert.False(p.RequiredFieldsCompleted)
    End Sub

    <Fact>
    Public Sub OnlyAdminsGetTheStudyMenuAndThePatientDelete()
        Using view As New PatientView()
            ' Setting UserInfo also sets the global g_HomeInstitutionID, which the next line
            ' checks.
            view.UserInfo = User(UID.UserTypes.SystemAdmin, UID.AccessLevels.Hospital, 2)
            Assert.Equal(2, g_HomeInstitutionID)
            Assert.True(view.AddStudyToolStripMenuItem.Available)
            Assert.True(view.TransferStudyToToolStripMenuItem.Available)
            Assert.True(view.ctlPatientInfo.DeleteButtonEnabled)

            ' The same view gets a second user. The admin-only items must be hidden again, so the
            ' property has to both show and hide them.
            view.UserInfo = User(UID.UserTypes.Researcher, UID.AccessLevels.AllPatients, 2)
            Assert.False(view.AddStudyToolStripMenuItem.Available)
            Assert.False(view.DeleteStudyToolStripMenuItem.Available)
            Assert.False(view.ctlPatientInfo.DeleteButtonEnabled)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAndReopeningAStudyFollowUserTypeCasePermissionAndInstitution()
        ' study is built with True and sits at institution 2; closed is built with False and sits
        ' at institution 3. Both have FullControl permission.
        Dim pt As New PatientNode(1, "JDO")
        Dim study As New StudyNode(pt, "Study", True) With {.CaseID = 5, .InstitutionID = 2,
            .UserCaseAccessPermission = PTFormAdaptor.CaseAccessPermissions.FullControl}
        Dim closed As New StudyNode(pt, "Closed", False) With {.CaseID = 6, .InstitutionID = 3,
            .UserCaseAccessPermission = PTFormAdaptor.CaseAccessPermissions.FullControl}
        ' The home institution matches study's institution but not closed's, which is what
        ' separates the cases below.
        g_HomeInstitutionID = 2

        ' A SystemAdmin at AccessGroup level may close and lock the open study and reopen the
        ' closed one at the other institution. None of these actions apply to the case in the
        ' opposite state.
        g_UserInfo = New UID(User(UID.UserTypes.SystemAdmin, UID.AccessLevels.AccessGroup, 2))
        Assert.True(study.CanCloseCase() And study.CanLockDocs() And closed.CanReopenCase())
        Assert.False(closed.CanCloseCase() Or study.CanReopenCase() Or closed.CanLockDocs())

        ' A SystemUser at Hospital level with FullControl can close the study but cannot lock
        ' documents or reopen the case at institution 3.
        g_UserInfo = New UID(User(UID.UserTypes.SystemUser, UID.AccessLevels.Hospital, 2))
        Assert.True(study.CanCloseCase())
        Assert.False(closed.CanReopenCase())
        Assert.False(study.CanLockDocs())
        study.UserCaseAccessPermission = PTFormAdaptor.CaseAccessPermissions.Update
        ' With only Update permission, the same user can no longer close the study.
        Assert.False(study.CanCloseCase())

        g_UserInfo = New UID(User(UID.UserTypes.SystemUser, UID.AccessLevels.AllPatients, 2))
        ' At AllPatients level, the SystemUser can reopen the case at institution 3.
        Assert.True(closed.CanReopenCase())
    End Sub
End Class
