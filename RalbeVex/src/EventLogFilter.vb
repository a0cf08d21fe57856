' A filter panel for an event log that turns its control values into a SQL WHERE-style condition
' string and tells its host through events. Setting ConnectionString fills the four lookup combos
' from stored procedures and builds the first condition. After that, edits start tmrRefresh, and
' each tick runs DoSearch. DoSearch rebuilds the condition and raises FilterChanged, so listeners
' can read SearchCondition. Filters can be saved to an XML file and loaded back. The _init flag
' stops the timer from starting while the code itself changes the controls.
Imports RalbeVex.LoggedTime
Imports RalbeVex.NumericBox
Imports RalbeVex.UserNameBox
Imports System.Data.SqlClient
Imports System.Text
Imports CSError

Public Class EventLogFilter
    ''' <summary>
    ''' Selects which lookup procedure PopulateComboBox runs.
    ''' </summary>
    Private Enum EventCatTypes
        Level
        Category
        Source
        AccessType
    End Enum

    ''' <summary>
    ''' FilterChanged is raised only by DoSearch, after the condition has been rebuilt, so
    ''' SearchCondition is current when handlers read it.
    ''' </summary>
    Public Event FilterChanged As EventHandler
    Public Event ExportLogs As EventHandler
    Public Event MoveFirst As EventHandler
    Public Event MovePrevious As EventHandler
    Public Event MoveNext As EventHandler
    Public Event MoveLast As EventHandler

    Private _connectionString As String = ""
    ''' <summary>
    ''' True while ConnectionString is being set or a file is being loaded; the change handlers
    ''' check it and do not start tmrRefresh.
    ''' </summary>
    Private _init As Boolean
    Private _conditionBuilder As New StringBuilder
    ''' <summary>
    ''' StartDate and EndDate hold the last period computed by BuildSearchCondition, and
    ''' tbtnSave_Click writes these values to the file.
    ''' </summary>
    Public Property StartDate As Date = Date.Today
    Public Property EndDate As Date = Date.Today

    ReadOnly Property SearchCondition As String
        Get
            Return _conditionBuilder.ToString
        End Get
    End Property

    Property ConnectionString As String
        Get
            Return _connectionString
        End Get
        Set(value As String)
            ' _init is raised before the combos are refilled, because PopulateComboBox sets
            ' SelectedIndex, and that would otherwise start the refresh timer.
            _init = True
            If Not value Is Nothing Then
                ' A Nothing value, or the same string as before, leaves the combos and condition
                ' untouched. The setter never raises FilterChanged itself.
                If _connectionString <> value Then
                    _connectionString = value
                    PopulateControls()
                    BuildSearchCondition()
                End If
            End If
            _init = False
        End Set
    End Property

    Private Sub PopulateControls()
        PopulateComboBox(EventCatTypes.Level, cboLevel)
        PopulateComboBox(EventCatTypes.Category, cboCategory)
        PopulateComboBox(EventCatTypes.Source, cboSource)
        PopulateComboBox(EventCatTypes.AccessType, cboAccessType)
    End Sub

    Private Sub PopulateComboBox(catType As EventCatTypes, combo As ComboBox)
        Dim query As String = ""
        Select Case catType
            Case EventCatTypes.Level
                query = "cssp_GetELLevels"
            Case EventCatTypes.Category
                query = "cssp_GetELCategory"
            Case EventCatTypes.Source
                query = "cssp_GetELSource"
            Case EventCatTypes.AccessType
                query = "cssp_GetELAccessType"
        End Select

        ' Each fill starts from an empty list with "(All)" at index 0 and ID 0, which is why
        ' BuildSearchCondition only filters when SelectedIndex is above 0.
        If (combo.Items.Count > 0) Then
            combo.Items.Clear()
        End If
        combo.Items.Add(New ItemWithID(0, "(All)"))

        Dim conn As New SqlConnection(ConnectionString)
        Try
            Dim sqlComm As New SqlCommand(query, conn) With {.CommandType = CommandType.StoredProcedure}

            conn.Open()

            Dim reader As SqlDataReader = sqlComm.ExecuteReader()
            While reader.Read()
                ' Column 0 of each row is read as the integer ID and column 1 as the display text.
                combo.Items.Add(New ItemWithID(CInt(reader(0)), reader(1).ToString))
            End While

            reader.Close()
            sqlComm.Dispose()
        Catch ex As Exception
            ' On failure the error is shown and the combo keeps "(All)" plus any rows read so far.
            ' The Finally block and the SelectedIndex reset below still run.
            CSErrorHandler.Show(ex)
        Finally
            If (conn.State = ConnectionState.Open) Then
                conn.Close()
            End If
        End Try

        combo.SelectedIndex = 0
    End Sub

    Private Sub BuildSearchCondition()
        Dim expression As String = ""
        ' Each term is added only if its control holds a value. bFirstFlag records whether a term
        ' is already present, so " AND " goes only between terms. For example, Level ID 3 plus
        ' person 12 gives "[LevelID]=3 AND [PersonID]=12".
        _conditionBuilder.Clear()

        Dim bFirstFlag As Boolean

        If cboLevel.SelectedIndex > 0 Then
            expression = String.Format("[LevelID]={0}", DirectCast(cboLevel.SelectedItem, ItemWithID).ID)
            _conditionBuilder.Append(expression)
            bFirstFlag = True
        End If
        If cboCategory.SelectedIndex > 0 Then
            expression = String.Format("[CategoryID]={0}", DirectCast(cboCategory.SelectedItem, ItemWithID).ID)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        If cboSource.SelectedIndex > 0 Then
            expression = String.Format("[SourceID]={0}", DirectCast(cboSource.SelectedItem, ItemWithID).ID)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If
        If cboAccessType.SelectedIndex > 0 Then
            expression = String.Format("[AccessTypeID]={0}", DirectCast(cboAccessType.SelectedItem, ItemWithID).ID)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        ' The person, patient and entity values are parsed as integers, and a value of zero or
        ' below adds no term.
        Dim nTemp As Integer = Integer.Parse(txtUserID.PersonID)
        If nTemp > 0 Then
            expression = String.Format("[PersonID]={0}", nTemp)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        nTemp = Integer.Parse(txtPatientID.Text)
        If nTemp > 0 Then
            expression = String.Format("[PatientID]={0}", nTemp)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        nTemp = Integer.Parse(txtEntityID.Text)
        If nTemp > 0 Then
            expression = String.Format("[EntityID]={0}", nTemp)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        ' The institution term is added for every UserType value except 4, and it uses the
        ' HomeInstitutionID setting.
        If My.Settings.UserType <> 4 Then
            expression = String.Format("[InstitutionID]={0}", My.Settings.HomeInstitutionID)
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
                bFirstFlag = True
            End If
        End If

        If ctlLogTime.SelectedIndex <> LoggedTime.LoggedTimeTypes.AnyTime Then
            ' The end is the day after today. DateSerial rolls an out-of-range day into the next
            ' month, so on the last day of a month this gives the first of the next.
            EndDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day + 1)

            Select Case ctlLogTime.SelectedIndex
                Case LoggedTime.LoggedTimeTypes.Today
                    StartDate = Date.Today
                Case LoggedTime.LoggedTimeTypes.ThisWeek
                    ' DayOfWeek counts Sunday as 0, so this goes back to the most recent Sunday.
                    ' On a Wednesday the 10th it gives Sunday the 7th. If the result is day 0 or
                    ' below, DateSerial moves into the previous month.
                    StartDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day - Date.Today.DayOfWeek)
                Case LoggedTime.LoggedTimeTypes.ThisMonth
                    StartDate = DateSerial(Date.Today.Year, Date.Today.Month, 1)
                Case LoggedTime.LoggedTimeTypes.ThisYear
                    StartDate = DateSerial(Date.Today.Year, 1, 1)
                Case LoggedTime.LoggedTimeTypes.Custom
                    ' Only the Custom period takes both ends from the control; every other choice
                    ' keeps tomorrow as the end.
                    StartDate = ctlLogTime.StartDate
                    EndDate = ctlLogTime.EndDate
            End Select
            ' Both dates are written as yyyy-MM-dd with no time, and BETWEEN includes both ends.
            ' This is the last term, so bFirstFlag is not set afterwards.
            expression = String.Format("[LogTime] BETWEEN '{0}' AND '{1}'", StartDate.ToString("yyyy-MM-dd"), EndDate.ToString("yyyy-MM-dd"))
            If bFirstFlag Then
                _conditionBuilder.Append(" AND " & expression)
            Else
                _conditionBuilder.Append(expression)
            End If
        End If
    End Sub

    Private Sub tbtnRefresh_Click(sender As Object, e As EventArgs) Handles tbtnRefresh.Click
        DoSearch()
    End Sub

    Private Sub DoSearch()
        BuildSearchCondition()
        RaiseEvent FilterChanged(Me, New EventArgs())
    End Sub

    Private Sub tbtnReset_Click(sender As Object, e As EventArgs) Handles tbtnReset.Click
        ' Resetting every control also starts tmrRefresh through the change handlers, because
        ' _init is false here. DoSearch runs at once regardless.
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

    Private Sub tbtnLoad_Click(sender As Object, e As EventArgs) Handles tbtnLoad.Click
        Try
            _init = True
            ' The load dialog starts in the same settings folder under LocalApplicationData that
            ' tbtnSave_Click uses.
            Dim dlg As New OpenFileDialog With {.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Harbor_Health_Group\csps", .Filter = "Setting files|*.xml"}
            If dlg.ShowDialog = DialogResult.OK Then

                Dim ds As New EventLogFilterDataSet
                ds.ReadXml(dlg.FileName)

                ' The period control holds the dates that DoSearch reads for a custom period.
                ctlLogTime.StartDate = ds.StartDate
                ctlLogTime.EndDate = ds.EndDate
                ' The combos are restored by list position, not by ID, so a file only selects the
                ' same entries if the lookup lists come back in the same order.
                ctlLogTime.SelectedIndex = ds.TimeType
                cboLevel.SelectedIndex = ds.Level
                cboCategory.SelectedIndex = ds.Category
                cboSource.SelectedIndex = ds.Source
                cboAccessType.SelectedIndex = ds.AccessType
                txtUserID.Reset()
                txtUserID.Text = ds.PersonID
                ' Validation of the child controls runs after the user box gets its text and
                ' before DoSearch reads txtUserID.PersonID.
                Me.ValidateChildren()
                txtPatientID.Text = ds.PatientID
                txtEntityID.Text = ds.EntityID

                DoSearch()
            End If
        Catch ex As Exception
            ' Any failure here, whether reading the XML, setting an index out of range or in
            ' DoSearch, shows the same message. _init is still cleared in Finally.
            MsgBox("Invalid filter setting file", MsgBoxStyle.Critical)
        Finally
            _init = False
        End Try
    End Sub

    Private Sub tbtnSave_Click(sender As Object, e As EventArgs) Handles tbtnSave.Click
        Try
            Dim dlg As New SaveFileDialog With {.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Harbor_Health_Group\csps", .Filter = "Setting files|*.xml"}
            If dlg.ShowDialog = DialogResult.OK Then
                Dim ds As New EventLogFilterDataSet
                ' The file holds control positions and raw text, plus the period dates computed by
                ' the last BuildSearchCondition, in the same fields that tbtnLoad_Click reads
                ' back.
                ds.TimeType = ctlLogTime.SelectedIndex
                ds.StartDate = StartDate
                ds.EndDate = EndDate
                ds.Level = cboLevel.SelectedIndex
                ds.Category = cboCategory.SelectedIndex
                ds.Source = cboSource.SelectedIndex
                ds.AccessType = cboAccessType.SelectedIndex
                ds.PersonID = txtUserID.PersonID
                ds.PatientID = txtPatientID.Text
                ds.EntityID = txtEntityID.Text
                ds.WriteXml(dlg.FileName)
                ds.Dispose()
            End If
            dlg.Dispose()
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    Private Sub tmrRefresh_Tick(sender As Object, e As EventArgs) Handles tmrRefresh.Tick
        ' The timer is stopped first, so each change that started it leads to one DoSearch call
        ' per tick rather than a repeating search.
        tmrRefresh.Stop()
        DoSearch()
    End Sub

    Private Sub ctlLogTime_ValueChanged(sender As Object, e As EventArgs) Handles ctlLogTime.ValueChanged
        If Not _init Then
            tmrRefresh.Start()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the four combos and the user name box, so any of these edits schedules a
    ''' refresh unless _init is set.
    ''' </summary>
    Private Sub cboLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLevel.SelectedIndexChanged, cboCategory.SelectedIndexChanged, cboSource.SelectedIndexChanged, cboAccessType.SelectedIndexChanged, txtUserID.UserNameChanged
        If Not _init Then
            tmrRefresh.Start()
        End If
    End Sub

    ''' <summary>
    ''' The Move handlers pass the click on to the host through the matching event, with the
    ''' original EventArgs. They have no Handles clause, so nothing in this class wires them to a
    ''' control.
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
