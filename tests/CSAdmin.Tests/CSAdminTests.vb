Imports Xunit
Imports FenraLix

''' <summary>
''' Runs CSAdmin's user dialog and ATPersonDataSet's name builders directly, with no database.
''' </summary>
Public Class CSAdminTests

    <Fact>
    Public Sub UserNameIsAnEMailForSystemSignInAndDomainUserForWindows()
        Using dlg As New SystemUserDialog()
            dlg.cboInstitution.Items.Add(New ItemWithID(1, "Home"))
            ' An institution is added and selected first, so the checks below vary only the user
            ' name and the authentication type.
            dlg.cboInstitution.SelectedIndex = 0

            dlg.ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.System
            dlg.txtUserName.Text = "EXAMPLE\jdoe"
            Assert.False(dlg.btnOK.Enabled)
            dlg.txtUserName.Text = "jdoe@example.org"
            Assert.True(dlg.btnOK.Enabled)

            ' Switching to Windows re-checks the current text: the e-mail name is now rejected,
            ' and the label shows resource C200.
            dlg.ctlAuthenticationType.Value = AuthenticationTypeBox.AuthenticationTyps.Windows
            Assert.False(dlg.btnOK.Enabled)
            Assert.Equal(Global.CSAdmin.My.Resources.C200, dlg.lblUserName.Text)
            dlg.txtUserName.Text = "EXAMPLE\jdoe"
            Assert.True(dlg.btnOK.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayNamesPutTheLastNameFirstAndMarkThePhysicianCode()
        ' The short form keeps only the first name's initial, "J.", and drops the middle name.
        Assert.Equal("Smith, John A #12345", ATPersonDataSet.BuildDisplayName("Smith", "John", "A", "12345"))
        Assert.Equal("Smith, J. #12345", ATPersonDataSet.BuildShortDisplayName("Smith", "John", "A", "12345"))
        ' A code of a single space adds no "#" part.
        Assert.Equal("Smith, John", ATPersonDataSet.BuildDisplayName("Smith", "John", "", " "))
        Assert.Equal("Smith", ATPersonDataSet.BuildShortDisplayName("Smith", "", "", ""))
    End Sub

End Class
