''' <summary>
''' Asks for the user name, the password and the database. "Trust this computer" first explains
''' itself with TrustedComputerDialog and stays ticked only for a private computer or one used by
''' this domain user alone. The user name is remembered for the next logon when asked.
''' </summary>
Public Class LoginDialog
    ''' <summary>
    ''' Holds the chosen database. Load turns it into the combo index and OK turns the combo index
    ''' back into it, so the enum's values must match the order of the items added in New.
    ''' </summary>
    Private _databaseType As CSPSMain.DatabaseTypes

    Public Property CPUId As String
    Public Property DomainUserName As String

    Public Property UserName As String
        Get
            Return txtUserName.Text.Trim()
        End Get
        Set(value As String)
            txtUserName.Text = value
        End Set
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Public Property DatabaseType As CSPSMain.DatabaseTypes
        Get
            Return _databaseType
        End Get
        Set(value As CSPSMain.DatabaseTypes)
            _databaseType = value
        End Set
    End Property

    Public Property Trusted As Boolean
        Get
            Return chkTrusted.Checked
        End Get
        Set(value As Boolean)
            ' The handler is detached while the box is set in code so TrustedComputerDialog
            ' doesn't open again; chkTrusted_CheckedChanged itself sets Trusted, and without this
            ' it would re-enter itself.
            RemoveHandler chkTrusted.CheckedChanged, AddressOf chkTrusted_CheckedChanged
            chkTrusted.Checked = value
            AddHandler chkTrusted.CheckedChanged, AddressOf chkTrusted_CheckedChanged
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        cboDatabase.Items.AddRange(New String() {My.Resources.A030, My.Resources.A031, My.Resources.A033})
        AddHandler chkTrusted.CheckedChanged, AddressOf chkTrusted_CheckedChanged
    End Sub

    Private Sub LoginDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' An enum value with no matching combo item makes SelectedIndex throw.
        cboDatabase.SelectedIndex = CInt(_databaseType)
        chkRemember.Checked = My.Settings.RememberUserName
        ' With a user name already filled in, for example by the caller, typing starts in the
        ' password box.
        If txtUserName.Text.Length > 0 Then Me.ActiveControl = txtPassword
    End Sub

    Private Sub chkTrusted_CheckedChanged(sender As Object, e As EventArgs)
        If chkTrusted.Checked Then
            Using dlg As New TrustedComputerDialog
                ' The box stays ticked only when the dialog returns OK with Selection 0 or 1.
                ' Cancel or any other selection unticks it, without reopening the dialog, because
                ' the box is set through Trusted.
                Trusted = dlg.ShowDialog(Me) = DialogResult.OK AndAlso dlg.Selection >= 0 AndAlso dlg.Selection <= 1
            End Using
        End If
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        _databaseType = CType(cboDatabase.SelectedIndex, CSPSMain.DatabaseTypes)
        My.Settings.RememberUserName = chkRemember.Checked
        ' The trimmed name is stored, and unticking Remember erases any name stored earlier.
        My.Settings.LastLogonUser = If(chkRemember.Checked, UserName, String.Empty)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
