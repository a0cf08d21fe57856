' Main window of the application. On load it restores the saved layout and starts a one-shot timer
' whose tick runs the logon flow. After a successful logon it sets up the navigation bar, child
' views and menus according to the user's type and the selected database. Logon first tries a
' trusted login, then shows a login dialog for up to five rounds, and each round goes through
' ConnectToDatabase's ten-attempt test query. State is shared through globals (g_ConnectionString,
' g_Security, g_UserID, g_InstitutionID) and My.Settings. Changing the language or the database
' rewrites a setting and restarts the application, so the constructor and Logon pick up the new
' value.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports CSAdmin
Imports CydaLin
Imports CSError
Imports PatientExplorer
Imports PtDataAdaptor
Imports DorriTec
Imports CSUser
Imports SeldaRel

Public Class CSPSMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created only after a successful logon in tmrStart_Tick, then handed to the navigation bar.
    ''' </summary>
    Private m_toolTip As ToolTip
    ''' <summary>
    ''' Set to an empty string in Load and passed unchanged to Help.ShowHelp by the three help menu
    ''' handlers.
    ''' </summary>
    Private _helpFile As String
    ''' <summary>
    ''' Metric index passed to GetSystemMetrics to read the monitor count, which
    ''' RestoreWindowLocation uses to decide whether to clamp X.
    ''' </summary>
    Private Const SM_CMONITORS As Integer = 80
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Ticks exactly one of the three database menu items to match My.Settings.DBType. Any value
    ''' other than Training or Local, Prod included, falls to the Case Else and ticks the production
    ''' item.
    ''' </summary>
    Private Sub IndicateDB()
        Select Case My.Settings.DBType
            Case DatabaseTypes.Training
                Me.mnuProd.Checked = False
                Me.mnuQA.Checked = True
                Me.mnuLocalDB.Checked = False
            Case DatabaseTypes.Local
                Me.mnuProd.Checked = False
                Me.mnuQA.Checked = False
                Me.mnuLocalDB.Checked = True
            Case Else
                Me.mnuProd.Checked = True
                Me.mnuQA.Checked = False
                Me.mnuLocalDB.Checked = False
        End Select
    End Sub

#Region "New"
    ''' <summary>
    ''' Stored as an integer in My.Settings.DBType: Prod = 0, Training = 1, Local = 2. Training is
    ''' the database that the mnuQA item selects.
    ''' </summary>
    Enum DatabaseTypes As Integer
        Prod = 0
        Training
        Local
    End Enum

    ''' <summary>
    ''' Sets the thread culture before InitializeComponent, so that resource lookups during form
    ''' setup and every later My.Resources string use the chosen language.
    ''' </summary>
    Public Sub New()

        ' A negative LanguageID means no choice has been made yet. The first run derives one from
        ' the current culture, for example "zh-CN" gives 1 and "en-GB" gives 0, and the result is
        ' kept in settings.
        If My.Settings.LanguageID < 0 Then
            If Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then
                My.Settings.LanguageID = 1
            Else
                My.Settings.LanguageID = 0
            End If
        End If

        Dim sName As String
        ' Only the value 1 maps to Simplified Chinese. Every other value, including 0, falls back
        ' to en-US.
        If My.Settings.LanguageID = 1 Then 'Chinese
            sName = "zh-Hans"
        Else
            sName = "en-US"
        End If


        ' CurrentCulture, CurrentUICulture and the resource class's Culture are all set, so
        ' formatting, UI resources and the A0xx strings all agree.
        Dim c As New System.Globalization.CultureInfo(sName)
        Thread.CurrentThread.CurrentCulture = c
        Thread.CurrentThread.CurrentUICulture = c
        My.Resources.Resources.Culture = c

        Dim resources As New System.ComponentModel.ComponentResourceManager(Me.GetType())
        resources.ApplyResources(Me, "$this", c)
        Dim ctl As Control
        ' Applies localized resources to each existing control, keyed by that control's Name.
        For Each ctl In Me.Controls
            Dim ctlResources As New System.ComponentModel.ComponentResourceManager(GetType(CSPSMain))
            ctlResources.ApplyResources(ctl, ctl.Name, c)
        Next

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler barMain.SelectionChanged, AddressOf barMain_SelectionChanged
    End Sub
#End Region

    ''' <summary>
    ''' Restores the language menu ticks, window bounds, window state and splitter position from
    ''' settings. Logon is only started through tmrStart, so it runs from the message loop after
    ''' Load returns.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.LanguageID = 1 Then
            Me.mnuEnglish.Checked = False
            Me.mnuChinese.Checked = True
        Else
            Me.mnuEnglish.Checked = True
            Me.mnuChinese.Checked = False
        End If

        Me._helpFile = ""

        RestoreWindowLocation()
        ' frmMainState holds the window state as a Short, written back by FormClosing.
        Me.WindowState = CType(My.Settings.frmMainState, System.Windows.Forms.FormWindowState)
        Me.ctlPatientView.SplitterDistance = My.Settings.PESplitterDistance
        Me.ctlPatientView.LanguageID = My.Settings.LanguageID
        Me.tmrStart.Start()
    End Sub

    ''' <summary>
    ''' Saves the layout only when the window is not minimized, so closing while minimized keeps the
    ''' earlier values. Location and size are saved only in the Normal state, so maximized bounds
    ''' never replace the restore bounds. Settings are saved in every case, and any error goes to
    ''' CSErrorHandler.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Not Me.WindowState = FormWindowState.Minimized Then
                My.Settings.frmMainState = CType(Me.WindowState, Short)
                If Me.WindowState = FormWindowState.Normal Then
                    My.Settings.frmMainLocation = Me.Location
                    My.Settings.frmMainSize = Me.Size
                End If
                If Not Me.WindowState = FormWindowState.Minimized Then
                    My.Settings.ToolTreeWidth = Me.ctlToolsPanel.SplitterDistance
                    My.Settings.PESplitterDistance = Me.ctlPatientView.SplitterDistance
                End If
            End If
            My.Settings.Save()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called once, after a successful logon. It creates the per-user parent folder first and then
    ''' its FormPage subfolder.
    ''' </summary>
    Private Sub EnsureWorkingFolder()
        Try
            Dim folderName As String
            Dim workingFolder As String
            ' Creates LocalApplicationData\LanleTo\FormPage. Failures are ignored silently.
            folderName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LanleTo")
            If Not Directory.Exists(folderName) Then
                Directory.CreateDirectory(folderName)
            End If
            workingFolder = Path.Combine(folderName, "FormPage")
            If Not Directory.Exists(workingFolder) Then
                Directory.CreateDirectory(workingFolder)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clamps the saved location so the window opens on screen. X is checked only when there is a
    ''' single monitor, because on several monitors a large or negative X can be a real screen. For
    ''' example, with a working area 1920 wide, X = 2000 or X = -1920 becomes 0, while X = -1919 is
    ''' kept. Y is always checked against the primary screen's height.
    ''' </summary>
    Private Sub RestoreWindowLocation()
        Dim formLocation As Point

        formLocation = My.Settings.frmMainLocation

        If GetSystemMetrics(SM_CMONITORS) = 1 Then
            If (formLocation.X >= Screen.PrimaryScreen.WorkingArea.Width) Or formLocation.X <= -Screen.PrimaryScreen.WorkingArea.Width Then
                formLocation.X = 0
            End If
        End If
        If (formLocation.Y >= Screen.PrimaryScreen.WorkingArea.Height) Or formLocation.Y <= -Screen.PrimaryScreen.WorkingArea.Height Then
            formLocation.Y = 0
        End If

        Me.Location = formLocation
        ' The saved size is applied only when both sides exceed 100. A saved 80x600, for example,
        ' leaves the designer size in place.
        If My.Settings.frmMainSize.Width > 100 And My.Settings.frmMainSize.Height > 100 Then
            Me.Size = My.Settings.frmMainSize

        End If

    End Sub

    ''' <summary>
    ''' Closing goes through tmrExit, whose tick closes the form once this event has finished.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.tmrExit.Start()
    End Sub

    Private Sub mnuHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpSearch.Click
        Help.ShowHelp(Me, _helpFile, HelpNavigator.Find)
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        Help.ShowHelp(Me, _helpFile, HelpNavigator.TableOfContents)
    End Sub

    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        Help.ShowHelp(Me, _helpFile, HelpNavigator.Index)
    End Sub

    Private Sub mnuChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangePassword.Click
        Dim us As New CSUser.CSSecurity
        ' Passes an empty string as the last argument. The same call shape is used when Logon
        ' forces a password change.
        us.ChangePassword(g_ConnectionString, g_UserID, g_Security.UserName, "")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim dlgAbout As New AboutBox

        ' The About box is shown modally and disposed explicitly once it returns.
        dlgAbout.ShowDialog()
        dlgAbout.Dispose()
    End Sub

#Region "Data Query"

    ''' <summary>
    ''' Runs once: the timer is stopped first so the logon flow cannot start again. On success it
    ''' configures the UI. On failure it hides the window, audits the attempt and closes through
    ''' tmrExit.
    ''' </summary>
    Private Sub tmrStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStart.Tick
        ' Five slots, indexes 0 to 4. Slots 3 and 4 stay Nothing for user types that do not
        ' qualify, and the whole array is still passed to Items.Add.
        Dim barItems(4) As ButtonListBarItem

        Me.tmrStart.Stop()
        If Logon() Then
            EnsureWorkingFolder()
            m_toolTip = New ToolTip()
            Me.barMain.ToolTip = m_toolTip
            Me.barMain.ImageList = Me.ilsIcons32
            ' The image indexes 7, 0, 8, 4 and 5 are what barMain_SelectionChanged uses to decide
            ' which view to show. Changing one here requires the same change there.
            barItems(0) = New ButtonListBarItem(My.Resources.A006, 7, My.Resources.A007)
            barItems(1) = New ButtonListBarItem(My.Resources.A008, 0, My.Resources.A009)
            barItems(2) = New ButtonListBarItem(My.Resources.A019, 8, My.Resources.A020)
            ' Relies on the ordering of the user-type enum. Tier2DM and above get both the tools
            ' item and the event log item. ClinicalSupervisor up to just below Tier2DM gets only
            ' the event log. Everyone else gets neither item, and the data dictionary menu is
            ' hidden.
            If g_Security.UserType >= UID.UserTypes.Tier2DM Then
                barItems(3) = New ButtonListBarItem(My.Resources.A010, 4, My.Resources.A011)
                barItems(4) = New ButtonListBarItem(My.Resources.A012, 5, My.Resources.A013)
                Me.mnuDataDictionary.Visible = True
                Me.mnuHSp01.Visible = True
            ElseIf g_Security.UserType >= UID.UserTypes.ClinicalSupervisor Then
                barItems(4) = New ButtonListBarItem(My.Resources.A012, 5, My.Resources.A013)
                Me.mnuDataDictionary.Visible = True
                Me.mnuHSp01.Visible = True
            Else
                Me.mnuDataDictionary.Visible = False
                Me.mnuHSp01.Visible = False

            End If
            Me.barMain.Items.Add(barItems)


            ' These globals are copied from g_Security after logon and are read by the later menu
            ' handlers, the reports view and the event log calls.
            g_UserID = g_Security.UserID
            g_InstitutionID = g_Security.HomeInstitutionID
            g_HomeInstitution = g_Security.HomeInstitutionName
            'getting user information and populate the UserView

            Me.ctlToolsPanel.InitAdminControl(g_ConnectionString, g_UserID, g_InstitutionID, g_Security.UserType)
            ' Status bar shows the home institution and the user's full name.
            Me.tssInstitution.Text = g_Security.HomeInstitutionName
            Me.tssUserName.Text = g_Security.UserFullName
            Me.lblDBName.Visible = True
            IndicateDB()

            ' Every child view gets the connection string that Logon and ConnectToDatabase chose.
            Me.ctlPatientView.ConnectionString = g_ConnectionString
            Me.ctlPtExplorer.ConnectionString = g_ConnectionString
            Me.ctlEventLogView.ConnectionString = g_ConnectionString
            Me.ctlEventLogView.LanguageID = My.Settings.LanguageID
            Me.ctlQAViewer.ConnectionString = g_ConnectionString
            Me.ctlToolsPanel.ConnectionString = g_ConnectionString
            Me.ctlReports.ConnectionString = g_ConnectionString
            'indicate db type
            Select Case My.Settings.DBType
                ' Only the Training database passes a non-empty SystemName to the patient view.
                ' The label text comes from a localized resource for each database type.
                Case DatabaseTypes.Training
                    Me.lblDBName.Text = My.Resources.A031
                    Me.ctlPatientView.SystemName = "Training"
                Case DatabaseTypes.Local
                    Me.lblDBName.Text = My.Resources.A033
                    Me.ctlPatientView.SystemName = String.Empty
                Case Else
                    Me.lblDBName.Text = My.Resources.A030
                    Me.ctlPatientView.SystemName = String.Empty
            End Select

            Me.ctlPatientView.UserInfo = g_Security.ToString()
            Me.ctlPtExplorer.UserInfo = g_Security.ToString()

            ' The patient identifier right also controls whether the open-patient and new-patient
            ' menus are shown.
            If g_Security.CanViewPatientIdentifier Then
                Me.mnuOpenPatient.Visible = True
                Me.mnuNewPatient.Visible = True
                Me.ctlPatientView.CanViewPatientID = True
            Else
                Me.mnuOpenPatient.Visible = False
                Me.mnuNewPatient.Visible = False
                Me.ctlPatientView.CanViewPatientID = False
            End If

            Me.mnuLocalDB.Visible = True
            ' Backup and restore are enabled only for a SystemAdmin and only when the Training
            ' database is not in use.
            If g_Security.UserType = UID.UserTypes.SystemAdmin And Not My.Settings.DBType = DatabaseTypes.Training Then
                Me.BackupMenuItem.Enabled = True
                Me.RestoreToolStripMenuItem.Enabled = True

            End If

            ' Patient data import is visible only to a SystemAdmin.
            ImportDataToolStripMenuItem.Visible = g_Security.UserType = UID.UserTypes.SystemAdmin

            If g_Security.UserType = UID.UserTypes.ClinicalSupervisor And Not My.Settings.DBType = DatabaseTypes.Local Then
                Me.ctlPatientView.DataReview = True
            Else
                Me.ctlPtExplorer.DataReview = False
            End If

            ' Success audit. It records the user and institution IDs, and LogonAuditData(False)
            ' reports a local IPv4 address rather than an external one.
            EventLog.AddLog(EventLog.Levels.Information, _
                            EventLog.Categories.Security, _
                            EventLog.Sources.SystemUser, _
                            EventLog.AccessTypes.Success, _
                            g_UserID, _
                            0, _
                            0, _
                            g_InstitutionID, _
                            LogonAuditData(False), _
                            g_ConnectionString)

            Me.ctlQAViewer.UserInfo = g_Security.ToString
            ' Populate returns a count of pending items. When it is above zero, the third bar item
            ' is selected and the count is shown, so n = 3 formats A021 with 3. Index 2 is the QA
            ' viewer for every user type, because the first three slots are always filled.
            Dim n As Integer = Me.ctlQAViewer.Populate()
            If n > 0 Then
                Me.barMain.Items(2).Selected = True
                MsgBox(String.Format(My.Resources.A021, n), MsgBoxStyle.Information)
            Else
                Me.barMain.Items(0).Selected = True 'the Pt Explorer
            End If

            ' The tools panel gets the user type, home institution and database type after it has
            ' been initialized above.
            Me.ctlToolsPanel.UserType = g_Security.UserType
            Me.ctlToolsPanel.InstitutionID = g_Security.HomeInstitutionID
            Me.ctlToolsPanel.DBType = My.Settings.DBType

            ' The home-institution switch menu is shown only to users allowed to change
            ' institution.
            Me.SwitchHomeInstitutionToolStripMenuItem.Visible = g_Security.CanChangeHomeInstitution

            ' The CRF sync menu appears only on the local database, and only when the host name is
            ' non-empty and differs from the one name excluded here.
            If My.Settings.DBType = DatabaseTypes.Local Then
                Dim hn As String = System.Net.Dns.GetHostName
                If Not String.IsNullOrEmpty(hn) AndAlso hn <> "dev-pc.example" Then
                    Me.ToolStripSeparator7.Visible = True
                    Me.SyncCRFsToolStripMenuItem.Visible = True
                End If
            End If

        Else
            ' Failure path. DoEvents lets the hide take effect before the audit call. The user and
            ' institution IDs are logged as -1, and LogonAuditData(True) tries the external IP
            ' first.
            Me.Visible = False
            Application.DoEvents()
            EventLog.AddLog(EventLog.Levels.Information, _
                            EventLog.Categories.Security, _
                            EventLog.Sources.SystemUser, _
                            EventLog.AccessTypes.Failure, _
                            -1, _
                            0, _
                            0, _
                            -1, _
                            LogonAuditData(True), _
                            g_ConnectionString)
            Me.tmrExit.Start()
        End If

    End Sub

    ''' <summary>
    ''' Shows the view of the selected bar item and hides the others. The items are told apart by
    ''' their image, since lower user types have fewer items.
    ''' </summary>
    Private Sub barMain_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)
        ' If no item is selected, imageIndex stays -1 and every view below is hidden.
        Dim imageIndex As Integer = -1
        For Each item As ButtonListBarItem In Me.barMain.Items
            If item.Selected Then imageIndex = item.ImageIndex
        Next
        ' ctlPtExplorer is hidden on every selection. The item with image 7 shows ctlPatientView.
        Me.ctlPtExplorer.Visible = False
        Me.ctlPatientView.Visible = (imageIndex = 7)
        Me.ctlReports.Visible = (imageIndex = 0)
        Me.ctlQAViewer.Visible = (imageIndex = 8)
        Me.ctlToolsPanel.Visible = (imageIndex = 4)
        Me.ctlEventLogView.Visible = (imageIndex = 5)
        ' The reports and event log views are reopened each time they are selected, so they reload
        ' with the current user and institution.
        If Me.ctlReports.Visible Then
            Me.ctlReports.Open(g_UserID, g_InstitutionID, g_Security.HomeInstitutionAbbrev, g_Security.AccessLevel, g_Security.UserType, g_ConnectionString)
        ElseIf Me.ctlEventLogView.Visible Then
            Me.ctlEventLogView.Open()
        End If
    End Sub

    ''' <summary>
    ''' Records whether the local database answers: 1 means it was found and 2 means it was not.
    ''' Logon treats 0 or anything above 2 as unknown and runs this check again. The wait cursor is
    ''' reset by the ConnectToDatabase call that follows in Logon.
    ''' </summary>
    Private Sub DetermineLocalDB()
        Dim connString As String
        Me.Cursor = Cursors.WaitCursor
        connString = GetConnectionString(DatabaseTypes.Local)

        If TestConnection(connString) Then
            My.Settings.HasLocalDB = 1
        Else
            My.Settings.HasLocalDB = 2
        End If
    End Sub

    ''' <summary>
    ''' Sets g_ConnectionString for the given database type even when the connection fails. It makes
    ''' up to ten TestConnection attempts. The status text shows the attempt number as 11 - retry,
    ''' so 1 on the first pass and 10 on the last.
    ''' </summary>
    Private Function ConnectToDatabase(dbType As DatabaseTypes) As Boolean
        Dim retry As Integer

        Me.Cursor = Cursors.WaitCursor
        g_ConnectionString = GetConnectionString(dbType)

        Try
            retry = 10
            While retry > 0
                Me.tsslMessage.Text = String.Format("{0} {1}", My.Resources.A048, 11 - retry)
                Application.DoEvents()
                If TestConnection(g_ConnectionString) Then
                    Return True
                End If
                retry -= 1
            End While
            ' After every attempt has failed, a TCP probe of port 1433 on the configured
            ' DatabaseServer chooses the message. A001 is shown when the port does not answer, and
            ' A002 when it answers but the test query still fails.
            If Not IsPortOpen(My.Settings.DatabaseServer, 1433) Then
                MsgBox(My.Resources.A001, MsgBoxStyle.Critical)
            Else
                MsgBox(My.Resources.A002, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs on the successful Return as well, so the cursor and status text are always
            ' restored.
            Me.Cursor = Cursors.Default
            Me.tsslMessage.Text = String.Empty
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns True only when usp_TestConnection yields at least one row. An exception returns
    ''' False. A result with no rows falls out of the Using block and returns the default False.
    ''' </summary>
    Private Function TestConnection(connectionString As String) As Boolean

        Using conn As New SqlConnection(connectionString)
            Try
                Using com As New SqlCommand("usp_TestConnection", conn)
                    com.CommandType = CommandType.StoredProcedure
                    ' This limits only the command. How long opening the connection may wait comes
                    ' from the connection string.
                    com.CommandTimeout = 10
                    conn.Open()
                    Dim r = com.ExecuteReader()
                    If r.Read Then
                        Return True
                    End If
                End Using

            Catch ex As Exception
                Return False
            Finally
                conn.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The TcpClient constructor connects synchronously, so success means the port accepted the
    ''' connection. Only SocketException is caught here. Other exceptions propagate to the Catch in
    ''' ConnectToDatabase.
    ''' </summary>
    Private Function IsPortOpen(Host As String, PortNumber As Integer) As Boolean
        Dim _tcpClient As TcpClient = Nothing
        Try
            _tcpClient = New TcpClient(Host, PortNumber)
            Return True
        Catch ex As SocketException
            Return False
        Finally
            If _tcpClient IsNot Nothing Then _tcpClient.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the user is authenticated. It tries a trusted login on the saved database
    ''' first, then up to five login-dialog rounds. A successful dialog round can change the
    ''' database type, which is then saved.
    ''' </summary>
    Private Function Logon() As Boolean
        Dim retry As Integer
        Dim authenticated As Boolean
        Dim bSaveTrustedLogin As Boolean
        Dim dbType As DatabaseTypes
        Dim domainUserName As String
        Dim UserName As String
        Dim Password As String
        Dim authenMethod As Short

        domainUserName = String.Format("{0}\{1}", Environment.UserDomainName, Environment.UserName)
        UserName = domainUserName
        Password = String.Empty
        dbType = CType(My.Settings.DBType, DatabaseTypes)
        retry = 0
        Dim cpuID As String = GetCPUId()
        g_Security.DomainUserName = domainUserName

        ' The local-database check runs again when HasLocalDB is unset (0), out of range, or when
        ' the application version differs from the one recorded last time. The version is then
        ' updated.
        If My.Settings.HasLocalDB = 0 Or My.Settings.HasLocalDB > 2 Or My.Application.Info.Version.ToString <> My.Settings.CurrentVersion Then
            'determine if there is any local database installed.
            'must be localDB if the local database exists, otherwise, training db
            'determine if there is local DB
            DetermineLocalDB()
            My.Settings.CurrentVersion = My.Application.Info.Version.ToString
        End If

        ' AndAlso skips the trusted-login check when the saved database cannot be reached. In that
        ' case the flow goes straight to the dialog loop.
        If ConnectToDatabase(dbType) AndAlso g_Security.TrustedLogin(cpuID, domainUserName, g_ConnectionString) Then
            authenticated = True
            RemoveTrustedLoginToolStripMenuItem.Visible = True
        Else
            ' Pre-fills the dialog with the last user name when the remember option is set.
            If My.Settings.RememberUserName And My.Settings.LastLogonUser.Length > 0 Then
                UserName = My.Settings.LastLogonUser
            End If

            ' Each round that does not authenticate counts toward the limit of five, including
            ' rounds where the database could not be reached. Cancelling the dialog ends the loop
            ' at once.
            Do While retry < 5
                Try

                    If GetLoginParams(cpuID, domainUserName, UserName, Password, dbType, bSaveTrustedLogin) Then
                        Me.Cursor = Cursors.WaitCursor

                        If ConnectToDatabase(dbType) Then
                            authenMethod = 0
                            If UserName.IndexOf("@") > 0 Then
                                If Password.Length > 0 Then
                                    authenMethod = 1
                                End If
                            Else
                                If UserName.IndexOf("\") > 0 Then
                                    authenMethod = 2
                                Else
                                    If Password.Length > 0 And UserName.Length > 0 Then
                                        authenMethod = 1
                                    End If
                                End If
                            End If

                            Select Case authenMethod
                                Case 0
                                    MsgBox(My.Resources.A039, MsgBoxStyle.Exclamation)
                                    authenticated = False
                                Case 1
                                    ' An inactive account ends Logon immediately with False. The
                                    ' other failures only show a message and let the loop
                                    ' continue.
                                    Select Case g_Security.UserAuthentication(g_ConnectionString, UserName, Password)
                                        Case CSUser.Security.AuthenticationResults.Inactive
                                            MsgBox(My.Resources.A040, MsgBoxStyle.Exclamation)
                                            Return False
                                        Case CSUser.Security.AuthenticationResults.InvalidUser '-1
                                            MsgBox(My.Resources.A041, MsgBoxStyle.Critical)
                                            authenticated = False
                                        Case CSUser.Security.AuthenticationResults.Success '0
                                            ' Only on production does a successful login enforce a
                                            ' required password change and the secure-question
                                            ' check. InspectSecureQuestion may close the form.
                                            If dbType = DatabaseTypes.Prod Then
                                                If g_Security.MustChangePwd Then
                                                    g_Security.ChangePassword(g_ConnectionString, g_Security.UserID, g_Security.UserName, "")
                                                End If

                                                Me.InspectSecureQuestion()
                                            End If
                                            authenticated = True
                                        Case CSUser.Security.AuthenticationResults.InvalidPassword '-2
                                            MsgBox(My.Resources.A042, MsgBoxStyle.Exclamation)
                                            authenticated = False
                                    End Select
                                Case 2
                                    authenticated = g_Security.LogonWindowsAuthentication(g_ConnectionString)
                            End Select
                            If authenticated Then
                                ' A trusted login is stored only after a successful
                                ' authentication, and only when the dialog's checkbox was set.
                                If bSaveTrustedLogin Then
                                    g_Security.AddTrustedLogin(cpuID, domainUserName, g_ConnectionString)
                                End If
                            End If
                        End If
                    Else
                        Exit Do 'user cancel the dialogbox
                    End If
                    If authenticated Then Exit Do

                    retry += 1
                Catch ex As Exception
                    ' Any exception inside a round ends the whole logon with False.
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Return False
                End Try
            Loop
        End If

        If authenticated Then
            ' The database type, possibly changed in the dialog, is saved for the next start.
            My.Settings.DBType = dbType
            If dbType = DatabaseTypes.Prod Then
                ' A production login also makes sure the user exists in the Training database.
                g_Security.EnsureUserInQA(GetConnectionString(DatabaseTypes.Training))
            End If
            ' On Training, the password reset menu replaces change password. The secure-question
            ' menu is shown only on production.
            If dbType = DatabaseTypes.Training Then
                mnuResetPassword.Visible = True
                mnuChangePassword.Visible = False
                MsgBox(My.Resources.A023, MsgBoxStyle.Exclamation)
            ElseIf dbType = DatabaseTypes.Local Then
                MsgBox(My.Resources.A024, MsgBoxStyle.Information)
            End If
            mnuChangeSecureQuestion.Visible = dbType = DatabaseTypes.Prod
        End If

        Me.Cursor = Cursors.Default

        Return authenticated
    End Function

    ''' <summary>
    ''' Queries WMI for every processor's ProcessorId and joins them with ", ". For example, two
    ''' processors give "A, B", and Substring(2) removes the leading separator. If nothing was
    ''' found, it uses the MAC address of the first network interface. Any exception returns
    ''' whatever was collected, possibly an empty string. The WMI calls use late binding.
    ''' </summary>
    Private Function GetCPUId() As String
        Dim classIns As String
        Dim s As String = ""


        Try
            classIns = "Win32_Processor"
            Dim objvar As Object = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & "." & "\root\cimv2")
            Dim objSet As Object = objvar.ExecQuery("Select * from " + classIns)
            Dim obj As Object
            For Each obj In objSet
                s &= ", " & obj.ProcessorId
            Next

            If s.Length > 0 Then
                s = s.Substring(2)
            End If
            If s.Length = 0 Then
                s = NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress.ToString
            End If
        Catch ex As Exception

        End Try

        Return s
    End Function

    ''' <summary>
    ''' Looks up the user's secure question on production. If none is found, it asks for one. It
    ''' counts as success only when both question and answer are non-empty and saved. Otherwise the
    ''' main form is closed.
    ''' </summary>
    Private Sub InspectSecureQuestion()
        Dim result As Boolean
        If Not g_Security.GetSecureQuestion(GetConnectionString(DatabaseTypes.Prod)) Then
            'Possible there is no secure question required.
            Dim dlg As New SecureQuestionDialog With {.TopMost = True}
            If dlg.ShowDialog() = DialogResult.OK Then
                g_Security.SecureQuestion = dlg.Question
                g_Security.SecureAnswer = dlg.Answer
                If g_Security.SecureQuestion.Length > 0 And g_Security.SecureAnswer.Length > 0 Then
                    If g_Security.SetSecureQuestion(g_ConnectionString) Then
                        result = True
                    End If
                End If
            End If
        Else
            result = True
        End If

        If Not result Then
            Me.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The ByRef arguments seed the dialog and receive its values only on OK. On cancel they are
    ''' left unchanged and False is returned. The Using block disposes the dialog.
    ''' </summary>
    Private Function GetLoginParams(cpuID As String, domainUserName As String, ByRef userName As String, ByRef password As String, ByRef dbType As DatabaseTypes, ByRef trusted As Boolean) As Boolean
        Dim logonDialog As LoginDialog
        Me.Cursor = Cursors.Default
        logonDialog = New LoginDialog With {
            .CPUId = cpuID,
            .DomainUserName = domainUserName,
            .UserName = userName,
            .DatabaseType = dbType,
            .Trusted = trusted
        }

        Using logonDialog
            If logonDialog.ShowDialog() = DialogResult.OK Then
                userName = logonDialog.UserName
                password = logonDialog.Password
                dbType = logonDialog.DatabaseType
                trusted = logonDialog.Trusted
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Builds the audit payload from the user, domain and host names. When asked, it adds the
    ''' external IP. If that is empty, because it was not asked for or the lookup failed, it adds
    ''' the first IPv4 address of the host entry. With no IPv4 address, no IPAddress item is
    ''' written.
    ''' </summary>
    Private Function LogonAuditData(useRealIPAddress As Boolean) As String
        Dim evtDataBuilder As New EventDataBuilder("LogonInfo")
        Dim computerName As String
        Dim ipAddress As String

        evtDataBuilder.AddItem("UserName", Environment.UserName)
        evtDataBuilder.AddItem("DomainName", Environment.UserDomainName)
        computerName = Dns.GetHostName()
        evtDataBuilder.AddItem("ComputerName", computerName)
        ipAddress = String.Empty

        If useRealIPAddress Then
            ipAddress = GetExternalIp()
            If ipAddress.Length > 0 Then
                evtDataBuilder.AddItem("IPAddress", ipAddress)
            End If
        End If

        If ipAddress.Length = 0 Then
            For Each ip As IPAddress In Dns.GetHostEntry(computerName).AddressList
                If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                    evtDataBuilder.AddItem("IPAddress", ip.ToString())
                    Exit For
                End If
            Next
        End If

        Return evtDataBuilder.ToString()

    End Function

    ''' <summary>
    ''' Downloads the text at the configured ExternalIpUrl and takes the first dotted-quad match.
    ''' With no match, Matches(0) throws, a message box shows the error, and an empty string is
    ''' returned.
    ''' </summary>
    Private Function GetExternalIp() As String
        Try
            Dim externalIp As String = String.Empty
            Dim wc = New WebClient()

            externalIp = wc.DownloadString(My.Settings.ExternalIpUrl)
            ' The pattern allows 1 to 3 digits per part and does not check ranges, so the first
            ' four-part number in the text is taken.
            externalIp = New Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}").Matches(externalIp)(0).ToString()
            Return externalIp
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Stopped before closing so it fires only once, both for the exit menu and for a failed logon.
    ''' </summary>
    Private Sub tmrExit_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrExit.Tick
        Me.tmrExit.Stop()
        Me.Close()

    End Sub

#Region "List view menus"

    Private Sub mnuListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListView.Click
        Me.ctlPatientView.View = View.List
    End Sub

    Private Sub mnuDetailView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetailView.Click
        Me.ctlPatientView.View = View.Details
    End Sub

    Private Sub mnuLargeIconView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLargeIconView.Click
        Me.ctlPatientView.View = View.LargeIcon
    End Sub

    Private Sub mnuSmallIconView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSmallIconView.Click
        Me.ctlPatientView.View = View.SmallIcon
    End Sub

    Private Sub mnuTileView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTileView.Click
        Me.ctlPatientView.View = View.Tile
    End Sub

    ''' <summary>
    ''' Clears every view tick and then ticks the one matching the patient view's current style.
    ''' This keeps the menu in step however the style was changed.
    ''' </summary>
    Private Sub ctlPatientView_ViewStyleChanged(sender As Object, e As EventArgs) Handles ctlPatientView.ViewStyleChanged
        Me.mnuListView.Checked = False
        Me.mnuDetailView.Checked = False
        Me.mnuLargeIconView.Checked = False
        Me.mnuSmallIconView.Checked = False
        Me.mnuTileView.Checked = False

        Select Case Me.ctlPatientView.View
            Case View.Details
                Me.mnuDetailView.Checked = True
            Case View.LargeIcon
                Me.mnuLargeIconView.Checked = True
            Case View.List
                Me.mnuListView.Checked = True
            Case View.SmallIcon
                Me.mnuSmallIconView.Checked = True
            Case View.Tile
                Me.mnuTileView.Checked = True
        End Select
    End Sub
#End Region

    Private Sub mnuNewPatient_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewPatient.Click
        ' Both patient menu items act on the patient view. They are hidden when the user cannot
        ' view patient identifiers.
        Me.ctlPatientView.AddNewPatient()
    End Sub

    Private Sub mnuOpenPatient_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenPatient.Click
        Me.ctlPatientView.EditCurrentPatient()

    End Sub

    ''' <summary>
    ''' Reads only the first line of Connection.dat in CommonApplicationData\LanleTo. The result is
    ''' True only for a non-empty connection string. A missing file or an empty line returns the
    ''' default False, and so does an empty file, whose ReadLine Nothing throws into the swallowed
    ''' Catch.
    ''' </summary>
    Private Function GetSettings() As Boolean
        Dim folderName As String
        Dim ConfigFile As String
        Dim line As String
        Dim wrap As SecureConnection

        ' The folder is created outside the Try, so a failure to create it reaches the caller.
        folderName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "LanleTo")
        If Not Directory.Exists(folderName) Then
            Directory.CreateDirectory(folderName)
        End If

        Try

            ConfigFile = Path.Combine(folderName, "Connection.dat")
            If File.Exists(ConfigFile) Then
                Using sr As StreamReader = New StreamReader(ConfigFile)

                    line = sr.ReadLine
                    If line.Length > 0 Then
                        wrap = New SecureConnection(line)
                        g_ConnectionString = wrap.ConnectionString
                        Return (g_ConnectionString.Length > 0)
                    End If
                    sr.Close()
                End Using
            End If
        Catch ex As Exception

        End Try

    End Function


    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
    End Sub


    ''' <summary>
    ''' Changing the language writes the setting and restarts. FormClosing saves settings while the
    ''' restart closes this form, and the constructor then applies the new culture.
    ''' </summary>
    Private Sub mnuEnglish_Click(sender As Object, e As EventArgs) Handles mnuEnglish.Click
        If My.Settings.LanguageID <> 0 Then

            My.Settings.LanguageID = 0
            Me.ctlPatientView.LanguageID = 0
            Me.mnuEnglish.Checked = True
            Me.mnuChinese.Checked = False
            Application.Restart()
        End If
    End Sub

    Private Sub mnuChinese_Click(sender As Object, e As EventArgs) Handles mnuChinese.Click
        If My.Settings.LanguageID <> 1 Then
            My.Settings.LanguageID = 1
            Me.ctlPatientView.LanguageID = 1
            Me.mnuEnglish.Checked = False
            Me.mnuChinese.Checked = True
            Application.Restart()
        End If
    End Sub

    ''' <summary>
    ''' The edit level is chosen in order: home institution 1 gets AllRead whatever the user type, a
    ''' Tier1DM elsewhere gets SameInstitution, and everyone else gets IndividualItem.
    ''' </summary>
    Private Sub mnuDataDictionary_Click(sender As Object, e As EventArgs) Handles mnuDataDictionary.Click
        Dim dlgFrom As New DataDictionaryForm
        With dlgFrom
            .UserID = g_UserID
            .ConnectionString = g_ConnectionString
            .AllowCopyDataDictionary = g_Security.AllowCopyDataDictionary
            If g_Security.HomeInstitutionID = 1 Then
                .EditLevel = DDItemView.EditLevels.AllRead
            ElseIf g_Security.UserType = UID.UserTypes.Tier1DM Then
                .EditLevel = DDItemView.EditLevels.SameInstitution
            Else
                .EditLevel = DDItemView.EditLevels.IndividualItem
            End If
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' The database switch takes effect only through the restart, because Logon reads
    ''' My.Settings.DBType.
    ''' </summary>
    Private Sub mnuProd_Click(sender As Object, e As EventArgs) Handles mnuProd.Click
        If My.Settings.DBType <> DatabaseTypes.Prod Then
            My.Settings.DBType = DatabaseTypes.Prod
            Application.Restart()
        End If
    End Sub

    Private Sub mnuQA_Click(sender As Object, e As EventArgs) Handles mnuQA.Click
        If My.Settings.DBType <> DatabaseTypes.Training Then
            ' Only the switch to Training asks for confirmation.
            If MessageBox.Show(My.Resources.A022, "Database selection", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                My.Settings.DBType = DatabaseTypes.Training
                Application.Restart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' No confirmation is asked for the local database, and nothing happens when it is already
    ''' selected.
    ''' </summary>
    Private Sub mnuLocalDB_Click(sender As Object, e As EventArgs) Handles mnuLocalDB.Click
        If My.Settings.DBType <> DatabaseTypes.Local Then
            My.Settings.DBType = DatabaseTypes.Local
            Application.Restart()
        End If
    End Sub

    ''' <summary>
    ''' Reads the secure question from production even while on Training. A question shorter than 2
    ''' characters only beeps. The answer is compared without regard to case, so "Blue" matches
    ''' "blue". A successful reset switches to production and restarts.
    ''' </summary>
    Private Sub mnuResetPassword_Click(sender As Object, e As EventArgs) Handles mnuResetPassword.Click
        Dim connStr As String = GetConnectionString(DatabaseTypes.Prod)
        g_Security.GetSecureQuestion(connStr)
        If g_Security.SecureQuestion.Length > 1 Then
            Dim dlg As New ResetPasswrodDialog With {.SecureQuestion = g_Security.SecureQuestion}
            If dlg.ShowDialog() = DialogResult.OK Then
                If String.Compare(dlg.SecureAnswer, g_Security.SecureAnswer, True) = 0 Then
                    If g_Security.ResetUserPasswrod(connStr, dlg.Password, dlg.SecureQuestion, dlg.SecureAnswer) Then
                        My.Settings.DBType = DatabaseTypes.Prod
                        Application.Restart()
                    Else
                        MsgBox(My.Resources.A044, MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox(My.Resources.A043, MsgBoxStyle.Critical)
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Saves a new secure question only when both fields are non-empty. A failed save shows no
    ''' message.
    ''' </summary>
    Private Sub mnuChangeSecureQuestion_Click(sender As Object, e As EventArgs) Handles mnuChangeSecureQuestion.Click
        'Possible there is no secure question required.
        Dim dlg As New SecureQuestionDialog With {.TopMost = True}
        If dlg.ShowDialog() = DialogResult.OK Then
            g_Security.SecureQuestion = dlg.Question
            g_Security.SecureAnswer = dlg.Answer
            If g_Security.SecureQuestion.Length > 0 And g_Security.SecureAnswer.Length > 0 Then
                If g_Security.SetSecureQuestion(g_ConnectionString) Then
                    MsgBox(My.Resources.A045, MsgBoxStyle.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the change, the institution globals, the child views and the status bar are updated.
    ''' The selected patient is refreshed only when the patient view is visible.
    ''' </summary>
    Private Sub SwitchHomeInstitutionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SwitchHomeInstitutionToolStripMenuItem.Click
        Dim dlg As New ChangeHomeInstitutionDialog
        dlg.SelectableInstitutions = g_Security.AccessibleInstitutions
        dlg.HomeInstitutionID = g_Security.HomeInstitutionID
        If dlg.ShowDialog() = DialogResult.OK Then
            g_Security.ChangeHomeInstitution(dlg.SelectedInstitutionID, dlg.SelectedInstitutionName, g_ConnectionString)
            g_InstitutionID = g_Security.HomeInstitutionID
            g_HomeInstitution = g_Security.HomeInstitutionName
            Me.ctlQAViewer.UserInfo = g_Security.ToString
            Me.ctlReports.InstitutionID = g_Security.HomeInstitutionID
            Me.ctlToolsPanel.InstitutionID = g_Security.HomeInstitutionID
            Me.ctlPatientView.UserInfo = g_Security.ToString()
            If Me.ctlPatientView.Visible Then
                Me.ctlPatientView.RefreshSelectedPatient()
            End If

            Me.tssInstitution.Text = g_Security.HomeInstitutionName

        End If
    End Sub

    ''' <summary>
    ''' Runs usp_BackupDataTables and expects exactly three result tables, which are named before
    ''' writing. Any other table count writes no file and shows no message. The default file name
    ''' holds today's date in yyyyMMdd form.
    ''' </summary>
    Private Sub BackupMenuItem_Click(sender As Object, e As EventArgs) Handles BackupMenuItem.Click
        Dim dlg As New SaveFileDialog With {.Filter = "Backup files|*.jcmbak|xml files|*.xml",
                                                .FileName = String.Format("JCM_Data_{0}.jcmbak", Date.Today.ToString("yyyyMMdd"))}
        If dlg.ShowDialog() = DialogResult.OK Then
            Dim backupFile As String
            backupFile = dlg.FileName
            Me.Cursor = Cursors.WaitCursor
            Dim sqlConn As New SqlClient.SqlConnection(g_ConnectionString)
            Try
                Dim sqlCmd As New SqlClient.SqlCommand("usp_BackupDataTables", sqlConn) With {.CommandType = CommandType.StoredProcedure}
                sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@Pass", "<BACKUP_PASSWORD>"))
                Dim ds As New DataSet
                Dim da As New SqlClient.SqlDataAdapter(sqlCmd)
                da.Fill(ds)
                If ds.Tables.Count = 3 Then
                    ds.Tables(0).TableName = "PT_Demographic"
                    ds.Tables(1).TableName = "PT_Case"
                    ds.Tables(2).TableName = "PT_Form"

                    Using fs As New FileStream(backupFile, FileMode.Create)
                        ' WriteSchema stores the table schema with the data in the same file.
                        ds.WriteXml(fs, XmlWriteMode.WriteSchema)
                    End Using
                    MsgBox(My.Resources.A037, MsgBoxStyle.Information)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                sqlConn.Close()
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the same processor and domain-user key that Logon uses, so the matching trusted
    ''' login is removed. The menu item is then hidden.
    ''' </summary>
    Private Sub RemoveTrustedLoginToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveTrustedLoginToolStripMenuItem.Click
        Dim cpuId As String
        Dim domainUserName As String

        cpuId = GetCPUId()
        domainUserName = String.Format("{0}\{1}", Environment.UserDomainName, Environment.UserName)

        g_Security.RemoveTrustedLogin(cpuId, domainUserName, g_ConnectionString)
        MsgBox(My.Resources.A034, MsgBoxStyle.Information)
        RemoveTrustedLoginToolStripMenuItem.Visible = False
    End Sub

    ''' <summary>
    ''' Works only when a patient is selected (PatientID &gt; 0). The last export argument is True
    ''' for every user type except SystemAdmin. The file name combines the patient's abbreviation
    ''' and GUID, and a successful export is written to the event log.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Dim patientID As Integer
        Dim fname As String
        patientID = Me.ctlPatientView.PatientID
        If patientID > 0 Then
            Using dlg As New SaveFileDialog With {.Filter = "data file(*.jcmdat)|*.jcmdat", .FileName = String.Format("{0}_{1}.jcmdat", Me.ctlPatientView.PatientAbbrev, Me.ctlPatientView.PatientGuid)}
                If dlg.ShowDialog() = DialogResult.OK Then
                    fname = dlg.FileName
                    If New DataIO(g_ConnectionString).ExportPatientData(patientID, fname, g_Security.UserType <> UID.UserTypes.SystemAdmin) Then
                        EventLog.AddLog(EventLog.Levels.Information, EventLog.Categories.Application, EventLog.Sources.Patient, EventLog.AccessTypes.ExportPatientData, g_UserID, patientID, 0, g_InstitutionID, "", g_ConnectionString)

                        MsgBox(My.Resources.A037, MsgBoxStyle.Information)
                    End If
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' ImportPatientData returns the new patient's ID. A value above zero is logged with the source
    ''' file name and opened in the patient view, and anything else shows A038.
    ''' </summary>
    Private Sub ImportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportDataToolStripMenuItem.Click
        Using dlg As New OpenFileDialog With {.Filter = "data file(*.jcmdat)|*.jcmdat"}
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim fname As String
                Dim patientID As Integer
                fname = dlg.FileName
                Dim context As New DataIO(g_ConnectionString)
                patientID = context.ImportPatientData(fname, g_UserID, g_InstitutionID)
                If patientID > 0 Then
                    EventLog.AddLog(EventLog.Levels.Information, EventLog.Categories.Application, EventLog.Sources.Patient, EventLog.AccessTypes.ImportPatientData, g_UserID, patientID, 0, g_InstitutionID, fname, g_ConnectionString)
                    MsgBox(My.Resources.A037, MsgBoxStyle.Information)
                    Me.ctlPatientView.Open(patientID)
                Else
                    MsgBox(My.Resources.A038, MsgBoxStyle.Information)
                End If
            End If

        End Using
    End Sub

    Private Sub mnuHowDoI_Click(sender As Object, e As EventArgs) Handles mnuHowDoI.Click

    End Sub

    Private Sub mnuAFibWeb_Click(sender As Object, e As EventArgs) Handles mnuAFibWeb.Click
        ' Mono does not hand an address to xdg-open by itself.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", "https://www.vendor.example/help/default.html") Else Process.Start("https://www.vendor.example/help/default.html")
    End Sub

    Private Sub UpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' The sync runs on the UI thread. DoEvents lets the wait message appear before the window
    ''' stops responding.
    ''' </summary>
    Private Sub SyncCRFsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncCRFsToolStripMenuItem.Click
        Me.tsslMessage.Text = "Please wait while updating. It will take a few minutes..."
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor

        Dim sync As New CRFSync
        sync.Sync()
        Me.tsslMessage.Text = ""
        Me.Cursor = Cursors.Default
        MsgBox("Complete!", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Sync CRFs")
    End Sub

    ''' <summary>
    ''' RestoreData's result chooses between the two completion messages. The cursor and status text
    ''' are reset after either one.
    ''' </summary>
    Private Sub RestoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreToolStripMenuItem.Click
        Using dlg As New OpenFileDialog With {.Filter = "Backup files(*.jcmbak)|*.jcmbak|All files(*.*)|*.*"}
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim bakFile As String
                bakFile = dlg.FileName
                Me.Cursor = Cursors.WaitCursor
                Me.tsslMessage.Text = "Please wait while restore data..."

                Dim io As New DataIO(g_ConnectionString)
                If io.RestoreData(bakFile, g_UserID, g_InstitutionID) Then
                    MsgBox("Restore completed.")
                Else
                    MsgBox("Operation completed with nothing to restore.")
                End If
                Me.tsslMessage.Text = ""
                Me.Cursor = Cursors.Default
            End If
        End Using
    End Sub

End Class
