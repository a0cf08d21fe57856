' Shows the result of one stored report in a grid and exports it to Excel or CSV. Loading starts a
' one-shot timer, whose tick reads the report's name, type and XML attributes from the database
' and copies the title, subtitles, style, script and notes into fields. It then runs the script
' either as SQL text or as a stored procedure. Dialogs fill placeholders in the script or the
' procedure's parameters, and the chosen dates and hospitals are also put into the title fields,
' so the titles must be read before the query runs. The first result table becomes _dataSource,
' which the export buttons reuse; a canceled date, hospital, institution or stage picker ends with
' tmrClose closing the form.
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient

Imports Microsoft.Office.Interop

Public Class SQLReportViewForm
    ''' <summary>
    ''' Parameters of the report's stored procedure, in the order the lookup returned them;
    ''' GetSPParameters refills the list on each run and AddParameter handles the entries in that
    ''' order.
    ''' </summary>
    Private ReadOnly _spParameters As New List(Of ParameterItem)
    ''' <summary>
    ''' True only after the parameter lookup finished without an exception; an empty list then means
    ''' the procedure is run with no parameters.
    ''' </summary>
    Private _spParametersLoaded As Boolean
    ''' <summary>
    ''' First table of the last query result; ToExcel returns at once while it is Nothing, and each
    ''' fetch clears it before querying.
    ''' </summary>
    Private _dataSource As DataTable

    '''<summary> Script to run for data </summary>
    Private _script As String = ""
    ''' <summary> dataset for report </summary>
    Private _reportDetailsDataSet As SQLReportDetailsDataSet
    ''' <summary> Xml Fragment containing report details </summary>
    Private _reportDetails As String
    ''' <summary>
    ''' Set from reportTypeID by GetReportDetails; it picks the SQL-text or stored-procedure path in
    ''' tmrStart_Tick, and any other value runs no query.
    ''' </summary>
    Private _reportType As ScriptTextBox.ReportTypes
    Private _autoFormat As Integer
    Private _autoFilter As Boolean
    ''' <summary>
    ''' The title and both subtitles start as read from the report attributes and are rewritten in
    ''' place when dates or hospitals are picked; ToExcel writes only the non-empty ones above the
    ''' header.
    ''' </summary>
    Private _title As String
    Private _subtitle As String
    Private _subtitle2 As String
    Private _rowsCount As Integer
    ''' <summary>
    ''' Sheet row of the column headers, set in ToExcel to one plus the number of non-empty title
    ''' lines, so the titles fill the rows above it.
    ''' </summary>
    Private _headerRow As Integer
    Private _tableStyle As String
    Private _notes As String
    Private _reportName As String = ""

    Private _startDate As Date
    Private _endDate As Date

    Public Property ReportID As Integer
    Private Property CanListPatient As Boolean
    Public Property PatientListLevel() As Short
        Get
            Return _patientListLevel
        End Get
        Set(ByVal Value As Short)
            _patientListLevel = Value
            CanListPatient = (Value <> 0)
        End Set
    End Property

    Private _patientListLevel As Short

    ''' <summary>
    ''' Close the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fetch data of one report
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SQLReportViewForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only prepares the form and starts tmrStart; the slow work runs from its tick after this
        ' handler returns, so the maximized form and wait message can appear before dialogs and
        ' queries block the UI thread.
        Me.Cursor = Cursors.WaitCursor
        ToolStripStatusLabel1.Text = "Please wait while reading data..."

        Me.WindowState = FormWindowState.Maximized

        tmrStart.Start()
    End Sub


    ''' <summary>
    ''' Init page attributes, read data from database, bind it to data grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrStart_Tick(sender As Object, e As EventArgs) Handles tmrStart.Tick
        ' Stopped first so the tick runs once; the modal dialogs opened below keep messages
        ' flowing and would otherwise let the timer fire again.
        tmrStart.Stop()

        GetReportDetails()

        ' Without attribute XML, for example when ReportID is not positive or no report row came
        ' back, nothing is queried and the form stays empty.
        If _reportDetails IsNot Nothing AndAlso _reportDetails.Length > 0 Then
            _reportDetailsDataSet = New SQLReportDetailsDataSet

            Try
                ' The attributes column holds an XML fragment; any schema in it is ignored, the
                ' rows are read into the typed data set, and only the first ReportItem row is
                ' used.
                Dim reportDetailsStringReader As New StringReader(_reportDetails)
                _reportDetailsDataSet.ReadXml(reportDetailsStringReader, XmlReadMode.IgnoreSchema)

                Dim r = DirectCast(_reportDetailsDataSet.ReportItem.Rows(0), SQLReportDetailsDataSet.ReportItemRow)
                _title = r.Title
                Me.Text = String.Format("Report Preview - {0}", _title)
                _subtitle = r.Subtitle
                ' Optional attributes that are null become empty strings, since ToExcel and the
                ' title builders test their Length.
                If r.IsSubtitle2Null() Then
                    _subtitle2 = ""
                Else
                    _subtitle2 = r.Subtitle2
                End If
                If r.IsTableStyleNull Then
                    _tableStyle = ""
                Else
                    _tableStyle = r.TableStyle
                End If
                _autoFormat = r.AutoFormat
                _autoFilter = r.AutoFilter
                _script = r.Script
                If r.IsNotesNull Then
                    _notes = ""
                Else
                    _notes = r.Notes
                End If

                ' Runs after the fields above are set, because both fetch paths rewrite _title and
                ' the subtitles while asking for parameters.
                Select Case _reportType
                    Case ScriptTextBox.ReportTypes.StoredProcedure
                        FetchAndPopulateStoredProcedureData()

                    Case ScriptTextBox.ReportTypes.SQL
                        FetchAndPopulateSQLData()
                End Select

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End If

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Read report detail data from sql server and put into instance variables
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetReportDetails()
        ' Without a positive ID nothing is read, so _reportDetails stays Nothing and tmrStart_Tick
        ' shows no data.
        If ReportID <= 0 Then Return

        Dim conn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("rptsp_GetAReport", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@reportID", ReportID))

            conn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            ' Only the first row is read; when none comes back, the fields keep their earlier
            ' values.
            If reader.Read Then
                _reportName = reader.Item("reportName").ToString()
                ' reportTypeID is cast directly to the enum, so the stored numbers must match the
                ' values of ScriptTextBox.ReportTypes.
                _reportType = CType(reader!reportTypeID, ScriptTextBox.ReportTypes)
                _reportDetails = reader.Item("attributes").ToString()
            End If

            reader.Close()
            cmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Errors only show a message box, so the caller goes on with whatever fields were set
            ' before the failure.
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fetch the data from SQL database and populate the DataGridView
    ''' </summary>
    ''' <remarks>May need to psot-process the fields to get desirable data to display</remarks>
    Private Sub FetchAndPopulateSQLData()
        ' The grid stays hidden until a result is bound, and both export buttons stay disabled
        ' unless the result has at least one row.
        DataGridView1.Visible = False
        ' BuildSQL returns an empty string when the user cancels a picker, and the length test
        ' below treats that as a canceled report.
        Dim sqlText As String = BuildSQL(_script)
        If sqlText.Length > 1 Then
            tsbtnToExcel.Enabled = False
            tsbtnToCSV.Enabled = False

            If DataGridView1.DataSource IsNot Nothing Then DataGridView1.DataSource = Nothing
            If _dataSource IsNot Nothing Then _dataSource = Nothing

            Dim conn As New SqlConnection(g_ConnectionString)
            Try
                Dim cmd As New SqlClient.SqlCommand(sqlText, conn)
                cmd.CommandType = CommandType.Text
                ' Allows 300 seconds for long report queries instead of the default command
                ' timeout.
                cmd.CommandTimeout = 300

                ' The adapter uses the connection opened here, and only the first result set is
                ' shown even when the script returns several.
                Using command = cmd
                    conn.Open()
                    Dim ds = New DataSet
                    Dim da = New SqlClient.SqlDataAdapter(command)
                    da.Fill(ds)

                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)
                        DataGridView1.DataSource = _dataSource
                        DataGridView1.Visible = True
                        ToolStripStatusLabel1.Text = String.Format("Rows: {0}", _dataSource.Rows.Count)
                        _rowsCount = _dataSource.Rows.Count

                        tsbtnToExcel.Enabled = (_rowsCount > 0)
                        tsbtnToCSV.Enabled = (_rowsCount > 0)

                        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
                    Else
                        DataGridView1.DataSource = Nothing
                        ToolStripStatusLabel1.Text = "Nothing"
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                ToolStripStatusLabel1.Text = ex.Message
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()

                Me.Cursor = Cursors.Default
            End Try
        Else
            MsgBox("Report canceled by user.", MsgBoxStyle.Information)
            ' The form closes on the timer's next tick, after this call chain started from
            ' tmrStart_Tick has returned.
            tmrClose.Start()
        End If
    End Sub


    ''' <summary>
    ''' Fetch the data from storeded procedure and Populate the data grid.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FetchAndPopulateStoredProcedureData()
        ' A script of one character or less is treated as having no procedure name, and the form
        ' only beeps.
        If _script.Length > 1 Then
            tsbtnToExcel.Enabled = False
            tsbtnToCSV.Enabled = False

            If DataGridView1.DataSource IsNot Nothing Then DataGridView1.DataSource = Nothing
            If _dataSource IsNot Nothing Then _dataSource = Nothing

            ' The procedure's parameter list is read first; if that lookup failed, its message was
            ' already shown and nothing runs.
            GetSPParameters()
            If Not _spParametersLoaded Then Return

            Dim conn As New SqlConnection(g_ConnectionString)
            Try
                Dim spName As String
                ' A name with a dot at position 1 or later is used as given. Otherwise ELRIREL is
                ' prefixed, e.g. Counts becomes ELRIREL.Counts.
                If _script.IndexOf(".") > 0 Then
                    spName = _script
                Else
                    spName = String.Format("ELRIREL.{0}", _script) 'Default to ELRIREL for reports
                End If
                Dim cmd As New SqlClient.SqlCommand(spName, conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 300

                Using command = cmd
                    ' Each parameter may open a dialog; a cancel stops the report before the
                    ' connection is opened, and the Finally block still restores the cursor.
                    For Each p In _spParameters
                        If Not AddParameter(command, p) Then
                            MsgBox("Report canceled by user.", MsgBoxStyle.Information)
                            tmrClose.Start()
                            Exit Sub
                        End If
                    Next

                    conn.Open()
                    Dim ds = New DataSet
                    Dim da = New SqlClient.SqlDataAdapter(command)
                    da.Fill(ds)

                    If ds.Tables.Count > 0 Then
                        _dataSource = ds.Tables(0)

                        DataGridView1.DataSource = _dataSource
                        ToolStripStatusLabel1.Text = String.Format("Rows: {0}", _dataSource.Rows.Count)
                        _rowsCount = _dataSource.Rows.Count

                        tsbtnToExcel.Enabled = (_rowsCount > 0)
                        tsbtnToCSV.Enabled = (_rowsCount > 0)

                        DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
                    Else
                        DataGridView1.DataSource = Nothing
                        ToolStripStatusLabel1.Text = "Nothing"
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                ToolStripStatusLabel1.Text = ex.Message
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
                Me.Cursor = Cursors.Default
            End Try
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' One row of the procedure's parameter list, taken from the first three columns returned by
    ''' rptsp_GetSPReportParameters; AddParameter decides by ParameterName alone.
    ''' </summary>
    Private Class ParameterItem
        Public Sub New(name As String, typeName As String, parameterMode As String)
            ParameterName = name
            DataType = typeName
            Mode = parameterMode
        End Sub

        Public Property ParameterName As String
        Public Property DataType As String
        Public Property [Mode] As String
    End Class
    ''' <summary>
    ''' Get stored procedure parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetSPParameters()
        ' The list is cleared and flagged as not loaded first, so a failure below leaves it empty
        ' and FetchAndPopulateStoredProcedureData stops.
        If _spParameters.Count > 0 Then _spParameters.Clear()
        _spParametersLoaded = False
        Dim conn As New SqlConnection(g_ConnectionString)

        Try
            Dim cmd As New SqlCommand("rptsp_GetSPReportParameters", conn)
            cmd.CommandType = CommandType.StoredProcedure
            ' One part uses schema ELRIREL. Two parts are schema.name. With three parts the first
            ' is dropped. More parts send neither parameter.
            Dim ss = _script.Split(New Char() {"."c})
            If ss.Length = 1 Then
                cmd.Parameters.Add(New SqlParameter("@Schema", "ELRIREL"))
                cmd.Parameters.Add(New SqlParameter("@SPName", ss(0)))
            ElseIf ss.Length = 2 Then
                cmd.Parameters.Add(New SqlParameter("@Schema", ss(0)))
                cmd.Parameters.Add(New SqlParameter("@SPName", ss(1)))
            ElseIf ss.Length = 3 Then
                cmd.Parameters.Add(New SqlParameter("@Schema", ss(1)))
                cmd.Parameters.Add(New SqlParameter("@SPName", ss(2)))
            End If

            conn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader()

            ' Columns are read by position, in the order name, data type, mode.
            While reader.Read
                _spParameters.Add(New ParameterItem(reader(0).ToString(), reader(1).ToString(), reader(2).ToString()))
            End While

            reader.Close()
            cmd.Dispose()
            ' Set only after every row was read without an exception.
            _spParametersLoaded = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ToolStripStatusLabel1.Text = ex.Message
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one parameter to cmd, chosen by a case-insensitive name match, and returns False when
    ''' the user cancels, which makes the caller stop the report. Date and hospital answers are also
    ''' put into the title fields.
    ''' </summary>
    Private Function AddParameter(cmd As SqlClient.SqlCommand, param As ParameterItem) As Boolean
        ' The date dialog opens only for @StartDate; the range is kept in fields so that @EndDate,
        ' when it comes later in the list, sends the matching end date.
        If String.Compare(param.ParameterName, "@StartDate", True) = 0 Then
            Dim dateRangeDialog = New DateRangePickerDialog
            dateRangeDialog.ConnectionString = g_ConnectionString

            If dateRangeDialog.ShowDialog = DialogResult.OK Then
                _startDate = dateRangeDialog.StartDate
                _endDate = dateRangeDialog.EndDate

                dateRangeDialog.Dispose()

                _title = BuildTitleTimeStamp(_title)
                _subtitle = BuildTitleTimeStamp(_subtitle)
                _subtitle2 = BuildTitleTimeStamp(_subtitle2)
            Else
                Return False
            End If

            cmd.Parameters.Add(New SqlParameter("@StartDate", _startDate))

        ElseIf String.Compare(param.ParameterName, "@EndDate", True) = 0 Then
            cmd.Parameters.Add(New SqlParameter("@EndDate", _endDate))
        ElseIf String.Compare(param.ParameterName, "@Hospital", True) = 0 Then
            Dim institutions As String = String.Empty
            ' Any level other than 0, 1 or 2 adds no @Hospital parameter and leaves institutions
            ' empty, which blanks every title line that contains @Hospital.
            Select Case _patientListLevel
                Case 2 'all hospitals
                    Dim dlg As New SingleHospitalPickerDialog
                    If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' An empty selection sends NULL for the parameter, and the titles read
                        ' All.
                        If dlg.SelectedHospital.Length = 0 Then
                            cmd.Parameters.Add(New SqlParameter("@Hospital", DBNull.Value))
                            institutions = "All"
                        Else
                            institutions = dlg.SelectedHospital
                            cmd.Parameters.Add(New SqlParameter("@Hospital", dlg.SelectedHospital))
                        End If
                    Else
                        Return False
                    End If

                Case 1
                    cmd.Parameters.Add(New SqlParameter("@Hospital", g_HomeInstitutionAbbrev))
                    institutions = g_HomeInstitutionAbbrev

                Case 0
                    Return False
            End Select

            _title = BuildTitleHospitals(_title, institutions)
            _subtitle = BuildTitleHospitals(_subtitle, institutions)
            _subtitle2 = BuildTitleHospitals(_subtitle2, institutions)
        ElseIf String.Compare(param.ParameterName, "@HomeHospital", True) = 0 Then
            ' Only a VALDAVIO home institution lets the user choose; others send their own
            ' abbreviation.
            If g_HomeInstitutionAbbrev = "VALDAVIO" Then
                Dim dlg As New SingleHospitalPickerDialog
                If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim institutions As String
                    If dlg.SelectedHospital.Length = 0 Then
                        cmd.Parameters.Add(New SqlParameter("@HomeHospital", DBNull.Value))
                        institutions = "All"
                    Else
                        institutions = dlg.SelectedHospital
                        cmd.Parameters.Add(New SqlParameter("@HomeHospital", dlg.SelectedHospital))
                    End If

                    _title = BuildTitleHospitals(_title, institutions)
                    _subtitle = BuildTitleHospitals(_subtitle, institutions)
                    _subtitle2 = BuildTitleHospitals(_subtitle2, institutions)
                Else
                    Return False
                End If
            Else
                cmd.Parameters.Add(New SqlParameter("@HomeHospital", g_HomeInstitutionAbbrev))
            End If
        ElseIf String.Compare(param.ParameterName, "@Stage", True) = 0 Then
            Dim dlg As New StageDialog
            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' A selected stage of 0 is sent as NULL; any other stage is sent as its number.
                If dlg.SelectedStage = 0 Then
                    cmd.Parameters.Add(New SqlParameter("@Stage", DBNull.Value))
                Else
                    cmd.Parameters.Add(New SqlParameter("@Stage", dlg.SelectedStage))
                End If
            Else
                Return False

            End If
        Else
            ' Any other parameter is asked for as free text and sent as a string; a canceled input
            ' box gives an empty string, which is still sent.
            Dim value As String = InputBox(String.Format("Please enter {0}:", param.ParameterName))
            cmd.Parameters.Add(New SqlParameter(param.ParameterName, value))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds a new visible workbook with title rows, header row, data rows and notes from top to
    ''' bottom. The header row is fixed first from the count of non-empty title lines, and then the
    ''' data, header and titles are written. An empty password leaves the workbook unprotected, and
    ''' Excel is left open with the workbook for the user.
    ''' </summary>
    Private Sub ToExcel(password As String)
        If _dataSource Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor
        Dim xlApp As New Excel.Application
        Dim wkbk As Excel.Workbook

        Try
            ' Excel is shown at once with a wait message in A1, and screen updating is turned off
            ' while cells are filled; the Finally block turns it back on.
            xlApp.Visible = True
            wkbk = xlApp.Workbooks.Add
            xlApp.Range("A1").Value = "Please wait while building report...."
            xlApp.ScreenUpdating = False

            Dim xSheet As Excel.Worksheet = wkbk.Worksheets(1)

            Dim currentColumnIndex As Integer     '***current index of columns being handled
            Dim currentRow As Integer
            Dim maxColumnIndex As Integer

            ' Example: with the title and subtitle set and subtitle2 empty, currentRow becomes 4
            ' and _headerRow 3, so the titles use rows 1 and 2 and the data starts in row 4. With
            ' no titles, the header is row 1.
            currentColumnIndex = 1
            currentRow = 2

            If _title.Length > 0 Then currentRow += 1
            If _subtitle.Length > 0 Then currentRow += 1
            If _subtitle2.Length > 0 Then currentRow += 1

            _headerRow = currentRow - 1

            For iRow As Integer = 0 To DataGridView1.RowCount - 1
                currentColumnIndex = 1
                For iCol As Integer = 0 To DataGridView1.Columns.Count - 1
                    ' Hidden grid columns are skipped and the visible ones are packed to the left,
                    ' so grid columns 0 and 2, with 1 hidden, land in sheet columns A and B.
                    If DataGridView1.Columns(iCol).Visible Then
                        ' DateTime cells are written through CDate, and other values are written
                        ' as they are.
                        If TypeOf DataGridView1.Rows(iRow).Cells(iCol).Value Is DateTime Then
                            xSheet.Cells(currentRow, currentColumnIndex) = CDate(DataGridView1.Rows(iRow).Cells(iCol).Value)
                        Else
                            xSheet.Cells(currentRow, currentColumnIndex) = DataGridView1.Rows(iRow).Cells(iCol).Value
                        End If
                        xSheet.Cells(currentRow, currentColumnIndex).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                        xSheet.Cells(currentRow, currentColumnIndex).VerticalAlignment = Excel.XlVAlign.xlVAlignTop

                        currentColumnIndex += 1
                    End If
                Next

                currentRow += 1
            Next

            'output column header
            currentColumnIndex = 1
            For iCol As Integer = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(iCol).Visible Then
                    xSheet.Cells(_headerRow, currentColumnIndex) = DataGridView1.Columns(iCol).HeaderText
                    currentColumnIndex += 1
                End If
            Next

            ' Equals the number of visible columns and sets the width of the merged titles, the
            ' fitted range and the table range.
            maxColumnIndex = currentColumnIndex - 1

            ' Clears the wait message from A1 before a title is written there.
            xSheet.Cells(1, 1) = ""
            xSheet.Range(xSheet.Cells(1, 1), xSheet.Cells((DataGridView1.Rows.Count + 2), maxColumnIndex)).Columns.AutoFit()

            ' A table style takes precedence: the range from the header row to the last data row
            ' becomes a table, and AutoFilter is applied only when no style is given.
            If _tableStyle.Length > 0 Then
                Dim rngTable = xSheet.Range(xSheet.Cells(_headerRow, 1), xSheet.Cells(DataGridView1.Rows.Count + _headerRow, maxColumnIndex))
                FormatAsTable(rngTable, _tableStyle)
            Else
                If _autoFilter Then
                    xSheet.Rows(_headerRow).AutoFilter()
                End If
            End If

            'output title
            currentRow = 1

            If _title.Length > 0 Then
                OutputTitleToExcel(_title, xSheet, currentRow, maxColumnIndex, True, 14)
                currentRow += 1
            End If

            If _subtitle.Length > 0 Then
                OutputTitleToExcel(_subtitle, xSheet, currentRow, maxColumnIndex, True, 11)
                currentRow += 1
            End If

            If _subtitle2.Length > 0 Then
                OutputTitleToExcel(_subtitle2, xSheet, currentRow, maxColumnIndex, True, 11)
                currentRow += 1
            End If

            ' Freezing at the first data row keeps the titles and header in view while scrolling.
            xlApp.Range($"A{_headerRow + 1}").Select()
            xlApp.ActiveWindow.FreezePanes = True

            If _notes.Length > 0 Then
                ' Notes start two rows below the last data row, and line endings are unified to CR
                ' so each line goes in its own cell of column A. Example: 10 data rows under
                ' header row 3 end at row 13, the notes start at row 15, and deleting row 14 then
                ' moves them up to follow the data directly.
                currentRow = DataGridView1.Rows.Count + _headerRow + 2
                _notes = _notes.Replace(vbCrLf, vbCr)
                _notes = _notes.Replace(vbLf, vbCr)
                Dim ss = _notes.Split(ControlChars.Cr)

                For n As Integer = 0 To ss.Length - 1
                    xSheet.Cells(currentRow + n, 1) = ss(n)
                Next

                xSheet.Range(xSheet.Cells(currentRow, 1), xSheet.Cells(currentRow + ss.Length - 1, 1)).Font.Size = 8
                CType(xSheet.Rows(DataGridView1.Rows.Count + _headerRow + 1), Excel.Range).Delete()
            End If

            If password.Length > 0 Then
                wkbk.Password = password
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Failed to export the data")
        Finally
            If xlApp IsNot Nothing Then
                xlApp.ScreenUpdating = True

                wkbk = Nothing
                xlApp = Nothing
            End If

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Convert a range of cell into table
    ''' </summary>
    ''' <param name="sourceRange">Excel range to be converted</param>
    ''' <param name="tableStyleName">table style to apply to the table (defined list of table styles)</param>
    ''' <remarks></remarks>
    Private Sub FormatAsTable(sourceRange As Excel.Range, tableStyleName As String)
        ' Adds the range as a list object whose first row holds the headers, then sets the style
        ' through the list object named Table1, so this relies on the one just added carrying that
        ' name.
        sourceRange.Worksheet.ListObjects.Add(SourceType:=Excel.XlListObjectSourceType.xlSrcRange, Source:=sourceRange, XlListObjectHasHeaders:=Excel.XlYesNoGuess.xlYes)
        sourceRange.Select()
        sourceRange.Worksheet.ListObjects("Table1").TableStyle = tableStyleName
    End Sub

    Private Sub OutputTitleToExcel(text As String, xSheet As Excel.Worksheet, row As Integer, maxCol As Integer, fontBold As Boolean, Optional fontSize As Short = 11)
        xSheet.Cells(row, 1) = text
        ' Size 11 counts as the default and is left untouched; sizes of 1 or less are ignored as
        ' well.
        If fontSize <> 11 And fontSize > 1 Then
            CType(xSheet.Cells(row, 1), Excel.Range).Font.Size = fontSize
        End If
        If fontBold Then
            ExcelOP.BoldCells(xSheet, row, 1, row, 1)
        End If
        ' The title cell is merged across columns 1 to maxCol and centered, so the title sits over
        ' the data columns.
        ExcelOP.MergeCells(xSheet, row, 1, row, maxCol, Excel.XlHAlign.xlHAlignCenter, Excel.XlVAlign.xlVAlignCenter)
    End Sub

    Private Sub tsbtnToExcel_Click(sender As Object, e As EventArgs) Handles tsbtnToExcel.Click
        ' Exports without a workbook password.
        ToExcel("")
    End Sub

    Private Function BuildTitleTimeStamp(title As String) As String
        Dim t = title

        If title.IndexOf("@StartDate") >= 0 Then
            t = t.Replace("@StartDate", _startDate.ToLongDateString())
            t = t.Replace("@EndDate", _endDate.ToLongDateString())
        End If

        Return t
    End Function


    Private Function BuildTitleHospitals(title As String, institutions As String) As String
        Dim t = title

        If title.IndexOf("@Hospital") >= 0 Then
            If institutions.Length = 0 Then
                t = ""
            Else
                t = t.Replace("@Hospital", institutions.Replace("'", ""))
            End If
        End If

        Return t
    End Function

    ''' <summary>
    ''' Returns False on cancel and leaves institutions unchanged; on OK it stores the selector's
    ''' text in the ByRef argument.
    ''' </summary>
    Private Function SelectInstitutions(ByRef institutions As String) As Boolean
        Dim institutionsDlg As New InstitutionSelector

        If institutionsDlg.ShowDialog = DialogResult.OK Then
            institutions = institutionsDlg.Institutions
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Fills placeholders in the SQL text from dialogs and returns the text to run, or an empty
    ''' string when a picker is canceled or no institutions are chosen. Dates go in as quoted
    ''' yyyy-MM-dd literals, and the title fields are updated to match.
    ''' </summary>
    Private Function BuildSQL(sql As String) As String
        Dim returnSql = sql
        If sql.IndexOf("@") > 0 Then
            If sql.IndexOf("@StartDate") > 0 Then
                Dim dateRangeDialog = New DateRangePickerDialog
                dateRangeDialog.ConnectionString = g_ConnectionString

                If dateRangeDialog.ShowDialog = DialogResult.OK Then
                    _startDate = dateRangeDialog.StartDate
                    _endDate = dateRangeDialog.EndDate

                    dateRangeDialog.Dispose()

                    returnSql = returnSql.Replace("@StartDate", $"'{_startDate.ToString("yyyy-MM-dd")}'")
                    returnSql = returnSql.Replace("@EndDate", $"'{_endDate.ToString("yyyy-MM-dd")}'")
                    ' Collapses the quotes when the script already wraps a placeholder in quotes:
                    ' '@StartDate' becomes ''yyyy-MM-dd'' and then 'yyyy-MM-dd'. Other quotes are kept.
                    returnSql = returnSql.Replace($"''{_startDate.ToString("yyyy-MM-dd")}''", $"'{_startDate.ToString("yyyy-MM-dd")}'")
                    returnSql = returnSql.Replace($"''{_endDate.ToString("yyyy-MM-dd")}''", $"'{_endDate.ToString("yyyy-MM-dd")}'")

                    ' Only when dates were substituted, line breaks become spaces, and then each
                    ' pair of spaces becomes one in a single pass, so four spaces shrink to two.
                    returnSql = returnSql.Replace(vbCr, " ")
                    returnSql = returnSql.Replace(vbLf, " ")
                    returnSql = returnSql.Replace("  ", " ")

                    _title = BuildTitleTimeStamp(_title)
                    _subtitle = BuildTitleTimeStamp(_subtitle)
                    _subtitle2 = BuildTitleTimeStamp(_subtitle2)
                Else
                    Return ""
                End If
            End If

            ' The selector's text replaces @Hospitals unchanged; an empty selection cancels the
            ' report the same way a canceled dialog does.
            If returnSql.IndexOf("@Hospitals") > 0 Then
                Dim reportFilterStrings As String = ""
                If SelectInstitutions(reportFilterStrings) Then
                    If reportFilterStrings.Length > 0 Then
                        returnSql = returnSql.Replace("@Hospitals", reportFilterStrings)
                        _title = BuildTitleHospitals(_title, reportFilterStrings)
                        _subtitle = BuildTitleHospitals(_subtitle, reportFilterStrings)
                        _subtitle2 = BuildTitleHospitals(_subtitle2, reportFilterStrings)
                    Else
                        returnSql = ""
                    End If
                Else
                    Return ""
                End If
            End If
        End If

        Return returnSql
    End Function

    Private Sub tsbtnToCSV_Click(sender As Object, e As EventArgs) Handles tsbtnToCSV.Click
        ' There is nothing to save before a query has bound data.
        If DataGridView1.DataSource Is Nothing Then Return

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dlg As New SaveFileDialog
            dlg.Filter = "CSV file|*.csv"
            ' Backslashes in the report name become underscores in the suggested file name, so A\B
            ' gives A_B.csv.
            dlg.FileName = $"{_reportName.Replace("\", "_")}.csv"

            If dlg.ShowDialog() = DialogResult.OK Then
                DataGridViewToCSV(DataGridView1, dlg.FileName)
                ' Opens the file with the program associated with .csv.
                ' Mono does not hand a document to xdg-open by itself.
                If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & dlg.FileName & """") Else Process.Start(dlg.FileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Failed to export the data")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub tmrClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        ' Started after a canceled report, so the close happens once the handler that canceled has
        ' returned.
        Me.Close()
    End Sub
End Class
