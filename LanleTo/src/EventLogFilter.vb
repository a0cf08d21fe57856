' Collects filter choices for an event log view and turns them into a SQL-style condition string
' that the host reads through SearchCondition. Open fills the four dropdowns from stored
' procedures once per new connection string, then builds the condition. Later edits to the
' dropdowns, period or user box start a timer, and its tick rebuilds the condition and raises
' FilterChanged. The _init flag keeps code-driven control changes from starting that timer. Filter
' settings can be saved to and loaded from an XML dataset file, and the export and navigation
' buttons only raise events for the host.
Imports System.Text
Imports FenraLix
Imports RalbeVex

Public Class EventLogFilter

    ''' <summary>
    ''' Selects which stored procedure fills which dropdown in PopulateComboBox.
    ''' </summary>
    Private Enum EventCatTypes
        Level
        Category
        Source
        AccessType
    End Enum

    Public Event FilterChanged As EventHandler
    Public Event ExportLogs As EventHandler
    Public Event MoveFirst As EventHandler
    Public Event MovePrevious As EventHandler
    Public Event MoveNext As EventHandler
    Public Event MoveLast As EventHandler

    ''' <summary>
    ''' Starts empty, so the first Open with a non-empty string fills the dropdowns.
    ''' </summary>
    Private _connectionString As String = ""
    ''' <summary>
    ''' True while controls are being set by code; the change handlers check it so those changes do
    ''' not start the refresh timer.
    ''' </summary>
    Private _init As Boolean
    ''' <summary>
    ''' Reused for each build and cleared at its start; SearchCondition returns its current text,
    ''' which is empty when no filter is active.
    ''' </summary>
    ReadOnly _conditionBuilder As New Text.StringBuilder

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Set by BuildSearchCondition when a period other than AnyTime is chosen, and written to the
    ''' settings file by tbtnSave.
    ''' </summary>
    Public Property StartDate As DateTime = Date.Today
    Public Property EndDate As DateTime = Date.Today

    ReadOnly Property SearchCondition As String
        Get
            Return _conditionBuilder.ToString()
        End Get
    End Property

    Public Sub Open(connectionString As String)

        ' The same connection string skips reloading, so the user's current selections survive
        ' another Open.
        If _connectionString <> connectionString Then
            ' Set because PopulateComboBox ends by setting SelectedIndex, which would otherwise
            ' start the refresh timer.
            _init = True
            _connectionString = connectionString
            txtUserID.ConnectionString = connectionString
            PopulateControls()
            _init = False
        End If
        ' Built on every Open, so a home-institution switch applies when the view is shown again.
        BuildSearchCondition()
    End Sub

    Private Sub PopulateControls()
        PopulateComboBox(EventCatTypes.Level, cboLevel)
        PopulateComboBox(EventCatTypes.Category, cboCategory)
        PopulateComboBox(EventCatTypes.Source, cboSource)
        PopulateComboBox(EventCatTypes.AccessType, cboAccessType)
    End Sub

    ''' <summary>
    ''' Clears the combo, puts "(All)" with ID 0 first, then adds one item per row, taking column 0
    ''' as the ID and column 1 as the text. On an error the handler shows it, and the combo keeps
    ''' "(All)" plus any rows already read.
    ''' </summary>
    Private Sub PopulateComboBox(ByVal catType As EventCatTypes, ByVal combo As ComboBox)
        Dim objCmd As SqlClient.SqlCommand
        Dim objConnection As SqlClient.SqlConnection
        Dim objRdr As SqlClient.SqlDataReader
        Dim sSQL As String = ""

        Select Case catType
            Case EventCatTypes.Level
                sSQL = "cssp_GetELLevels"
            Case EventCatTypes.Category
                sSQL = "cssp_GetELCategory"
            Case EventCatTypes.Source
                sSQL = "cssp_GetELSource"
            Case EventCatTypes.AccessType
                sSQL = "cssp_GetELAccessType"
        End Select

        If combo.Items.Count > 0 Then
            combo.Items.Clear()
        End If

        ' Index 0 is the "no filter" choice, because BuildSearchCondition only adds a term when
        ' SelectedIndex > 0.
        combo.Items.Add(New ItemWithID(0, "(All)"))

        objConnection = New SqlClient.SqlConnection(_connectionString)

        Try
            objCmd = New SqlClient.SqlCommand(sSQL, objConnection)
            objCmd.CommandType = CommandType.StoredProcedure
            objConnection.Open()

            objRdr = objCmd.ExecuteReader()

            Do While objRdr.Read()
                combo.Items.Add(New ItemWithID(CInt(objRdr(0)), objRdr(1).ToString))
            Loop

            objRdr.Close()
            objCmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' Runs whether or not the read succeeded, so the connection is closed on both paths.
            If objConnection.State = ConnectionState.Open Then
                objConnection.Close()
            End If
        End Try

        combo.SelectedIndex = 0 'select All by default
    End Sub

    ''' <summary>
    ''' Appends one "[Column]=value" term per active filter. isAdded records whether a term already
    ''' exists, so only later terms get the " AND " prefix. For example, level ID 3 with patient
    ''' text "42" gives "[LevelID]=3 AND [PatientID]=42".
    ''' </summary>
    Private Sub BuildSearchCondition()
        Dim condition As String = ""
        Dim isAdded As Boolean

        _conditionBuilder.Clear()

        If cboLevel.SelectedIndex > 0 Then
            condition = String.Format("[LevelID]={0}", CType(cboLevel.SelectedItem, ItemWithID).ID)
            _conditionBuilder.Append(condition)
            isAdded = True
        End If
        If cboCategory.SelectedIndex > 0 Then
            condition = String.Format("[CategoryID]={0}", CType(cboCategory.SelectedItem, ItemWithID).ID)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        If cboSource.SelectedIndex > 0 Then
            condition = String.Format("[SourceID]={0}", CType(cboSource.SelectedItem, ItemWithID).ID)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        If cboAccessType.SelectedIndex > 0 Then
            condition = String.Format("[AccessTypeID]={0}", CType(cboAccessType.SelectedItem, ItemWithID).ID)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        Dim value As Integer
        ' The text filters count only when the text parses as an integer. Blank or non-numeric
        ' text adds no term and raises no error.
        If Integer.TryParse(txtUserID.PersonID, value) Then
            condition = String.Format("[PersonID]={0}", value)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        If Integer.TryParse(txtPatientID.Text, value) Then
            condition = String.Format("[PatientID]={0}", value)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        If Integer.TryParse(txtEntityID.Text, value) Then
            condition = String.Format("[EntityID]={0}", value)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        'we only show log of current institution
        If g_Security.UserType <> PtDataAdaptor.UID.UserTypes.SystemAdmin Then
            condition = String.Format("[InstitutionID]={0}", g_InstitutionID)
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
                isAdded = True
            End If
        End If
        ' The preset periods end tomorrow; DateSerial rolls day overflow into the next month, so
        ' Jan 31 gives Feb 1. ThisWeek subtracts DayOfWeek (Sunday is 0), so Wednesday the 15th
        ' gives Sunday the 12th. Custom takes both dates from the period control.
        If ctlLogTime.SelectedIndex <> LoggedTime.LoggedTimeTypes.AnyTime Then
            EndDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day + 1)
            Select Case ctlLogTime.SelectedIndex
                Case LoggedTime.LoggedTimeTypes.Today
                    StartDate = Date.Today
                Case LoggedTime.LoggedTimeTypes.ThisWeek
                    StartDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day - Date.Today.DayOfWeek)
                Case LoggedTime.LoggedTimeTypes.ThisMonth
                    StartDate = DateSerial(Date.Today.Year, Date.Today.Month, 1)
                Case LoggedTime.LoggedTimeTypes.ThisYear
                    StartDate = DateSerial(Date.Today.Year, 1, 1)
                Case LoggedTime.LoggedTimeTypes.Custom
                    StartDate = ctlLogTime.StartDate
                    EndDate = ctlLogTime.EndDate
            End Select
            ' Stretches the range to whole days, from midnight of StartDate to 23:59:59.99 of
            ' EndDate. With a preset end of tomorrow, the upper bound is therefore the end of
            ' tomorrow.
            Dim startUtc As Date = CDate(String.Format("{0}-{1}-{2} 00:00:00", StartDate.Year, StartDate.Month, StartDate.Day))
            Dim endUtc As Date = CDate(String.Format("{0}-{1}-{2} 23:59:59.99", EndDate.Year, EndDate.Month, EndDate.Day))

            '---the dates and times are stored in the database as UTC (Coordinated Universal Time).----
            'the following statement will convert start and end date to UTC before used search condition
            condition = String.Format("[LogTime] BETWEEN '{0}' AND '{1}'", startUtc.ToUniversalTime.ToString, endUtc.ToUniversalTime.ToString)
            ' This is the last term, so isAdded is not updated here.
            If isAdded Then
                _conditionBuilder.Append(" AND " + condition)
            Else
                _conditionBuilder.Append(condition)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds and notifies at once instead of waiting for the timer.
    ''' </summary>
    Private Sub tbtnRefresh_Click(sender As Object, e As EventArgs) Handles tbtnRefresh.Click
        DoSearch()
    End Sub

    ''' <summary>
    ''' Rebuilds before raising, so handlers that read SearchCondition get the new text.
    ''' </summary>
    Private Sub DoSearch()
        BuildSearchCondition()
        RaiseEvent FilterChanged(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' _init is not set here, so each selection that actually changes may also start the timer, and
    ''' its tick runs DoSearch again after this call.
    ''' </summary>
    Private Sub tbtnReset_Click(sender As Object, e As EventArgs) Handles tbtnReset.Click
        ctlLogTime.SelectedIndex = LoggedTime.LoggedTimeTypes.Today
        cboLevel.SelectedIndex = 0
        cboCategory.SelectedIndex = 0
        cboSource.SelectedIndex = 0
        cboAccessType.SelectedIndex = 0
        txtUserID.Reset()
        txtPatientID.Text = ""
        txtEntityID.Text = ""
        DoSearch()
    End Sub

    Private Sub tbtnExport_Click(sender As Object, e As EventArgs) Handles tbtnExport.Click
        RaiseEvent ExportLogs(Me, New EventArgs())

    End Sub

    ''' <summary>
    ''' _init stays true for the whole load, so the many control assignments do not start the timer
    ''' and DoSearch runs once at the end. Any failure shows a resource message, and Finally clears
    ''' _init on every path.
    ''' </summary>
    Private Sub tbtnLoad_Click(sender As Object, e As EventArgs) Handles tbtnLoad.Click
        Try
            _init = True
            Dim dlgOpen As New OpenFileDialog
            dlgOpen.InitialDirectory() = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ElvaRa\csps"
            dlgOpen.Filter = "Setting files|*.xml"
            If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim objDS As New [EventLogFilterDataSet]
                objDS.ReadXml(dlgOpen.FileName)
                ' The period control holds the dates that DoSearch reads for a custom period.
                ctlLogTime.StartDate = objDS.StartDate
                ctlLogTime.EndDate = objDS.EndDate
                ' The dates are set before the index, so a Custom period already has its dates
                ' when it is selected.
                ctlLogTime.SelectedIndex = objDS.TimeType
                ' Stored values are list positions rather than IDs, so they select whatever item
                ' now sits at that index.
                cboLevel.SelectedIndex = objDS.Level
                cboCategory.SelectedIndex = objDS.Category
                cboSource.SelectedIndex = objDS.Source
                cboAccessType.SelectedIndex = objDS.AccessType

                ' The user box takes the numeric text as the person's ID when it validates.
                txtUserID.Reset()
                txtUserID.Text = objDS.PersonID
                Me.ValidateChildren()
                txtPatientID.Text = objDS.PatientID
                txtEntityID.Text = objDS.EntityID

                DoSearch()

            End If
        Catch ex As Exception
            MsgBox(My.Resources.A046, MsgBoxStyle.Critical)
        Finally
            _init = False
        End Try

    End Sub

    ''' <summary>
    ''' Saves list indexes, the StartDate and EndDate computed by the last build, and the raw text
    ''' of the ID boxes. A cancelled dialog writes nothing.
    ''' </summary>
    Private Sub tbtnSave_Click(sender As Object, e As EventArgs) Handles tbtnSave.Click
        Try
            Dim dlgSave As New SaveFileDialog
            dlgSave.InitialDirectory() = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ElvaRa\csps"
            dlgSave.Filter = "Setting files|*.xml"
            If (dlgSave.ShowDialog = System.Windows.Forms.DialogResult.OK) Then

                Dim objDS As New [EventLogFilterDataSet]
                objDS.TimeType = ctlLogTime.SelectedIndex
                objDS.StartDate = StartDate
                objDS.EndDate = EndDate
                objDS.Level = cboLevel.SelectedIndex
                objDS.Category = cboCategory.SelectedIndex
                objDS.Source = cboSource.SelectedIndex
                objDS.AccessType = cboAccessType.SelectedIndex

                ' The user ID saved is the resolved PersonID; on load it goes back into the Text
                ' box and is resolved again during validation.
                objDS.PersonID = txtUserID.PersonID
                objDS.PatientID = txtPatientID.Text
                objDS.EntityID = txtEntityID.Text

                objDS.WriteXml(dlgSave.FileName)
                objDS.Dispose()
            End If
            dlgSave.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stopped on the first tick, so several changes made before it fires lead to one search.
    ''' </summary>
    Private Sub tmrRefresh_Tick(sender As Object, e As EventArgs) Handles tmrRefresh.Tick
        tmrRefresh.Stop()
        DoSearch()

    End Sub

    ''' <summary>
    ''' Period changes follow the same timer path as the other filters unless the controls are being
    ''' set by code.
    ''' </summary>
    Private Sub ctlLogTime_ValueChanged(sender As Object, e As EventArgs) Handles ctlLogTime.ValueChanged
        If Not _init Then
            tmrRefresh.Start()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four dropdowns and the user box's name change.
    ''' </summary>
    Private Sub cboLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLevel.SelectedIndexChanged, cboCategory.SelectedIndexChanged,
            cboSource.SelectedIndexChanged, cboAccessType.SelectedIndexChanged, txtUserID.UserNameChanged
        If Not _init Then
            tmrRefresh.Start()
        End If
    End Sub

    ''' <summary>
    ''' The navigation handlers pass the original event arguments on to the host unchanged.
    ''' </summary>
    Private Sub btnMoveFirst_Click(sender As Object, e As EventArgs)
        RaiseEvent MoveFirst(Me, e)
    End Sub

    Private Sub btnMovePrevious_Click(sender As Object, e As EventArgs)
        RaiseEvent MovePrevious(Me, e)
    End Sub

    Private Sub btnMoveNext_Click(sender As Object, e As EventArgs)
        RaiseEvent MoveNext(Me, e)
    End Sub

    Private Sub btnMoveLast_Click(sender As Object, e As EventArgs)
        RaiseEvent MoveLast(Me, e)
    End Sub

End Class
