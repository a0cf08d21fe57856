Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports DorriTec
Imports Xunit

Public Class DorriTecTests
    ''' <summary>
    ''' Covers public and non-public, static and instance members, so one set of flags reaches the
    ''' viewer's private fields and methods and the module's members alike.
    ''' </summary>
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ' The stand-in for SQL Server and the databases that .ci/run starts.
    Private Const TrainingDb = "Data Source=127.0.0.1,1433;Initial Catalog=CSPS_Training;User ID=csps;Password=csps;Connect Timeout=5"

    ''' <summary>
    ''' Runs the viewer's BuildSQL on script, with the report titled title, while answer plays the user
    ''' at each dialog it opens; any other window (an error message) is closed so that the test ends.
    ''' </summary>
    Private Shared Function BuildSQL(script As String, ByRef title As String, answer As Action(Of Form)) As String
        ' A HashSet, so each window is handled only once while the timer keeps ticking and the
        ' window stays open.
        Dim answered As New HashSet(Of Form)
        Using viewer As New SQLReportViewForm, timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' ToList copies the forms first, because answering or
                                       ' closing a dialog changes Application.OpenForms during the
                                       ' loop.
                                       For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f IsNot viewer).ToList()
                                           If answered.Add(dialog) Then
                                               ' Only the date-range and institution dialogs go to
                                               ' answer. Any other visible window, such as an error
                                               ' message, is closed so that BuildSQL can return.
                                               If TypeOf dialog Is DateRangePickerDialog OrElse TypeOf dialog Is InstitutionSelector Then answer(dialog) Else dialog.Close()
                                           End If
                                       Next
                                   End Sub
            ' _title gets the caller's title and both subtitles are emptied before the call,
            ' because BuildSQL rewrites _title with the chosen values.
            For Each field In {"_title", "_subtitle", "_subtitle2"}
                GetType(SQLReportViewForm).GetField(field, Flags).SetValue(viewer, If(field = "_title", title, ""))
            Next
            timer.Start()
            ' BuildSQL runs on this thread and blocks in each dialog it opens, while the timer
            ' answers those dialogs.
            Dim sql = CStr(GetType(SQLReportViewForm).GetMethod("BuildSQL", Flags).Invoke(viewer, {script}))
            ' Read back so the caller sees the title with its placeholders replaced.
            title = CStr(GetType(SQLReportViewForm).GetField("_title", Flags).GetValue(viewer))
            Return sql
        End Using
    End Function

    Private Shared Sub Click(dialog As Form, button As String)
        CType(dialog.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub SqlReportGetsTheChosenDatesOrIsCanceled()
        Dim title = "Visits @StartDate to @EndDate"
        Dim sql = BuildSQL("SELECT * FROM Visits" & vbCrLf & "WHERE VisitDate BETWEEN @StartDate AND '@EndDate'", title,
                           Sub(dialog)
                               CType(dialog.Controls.Find("rbtnSpecifyDate", True)(0), RadioButton).Checked = True
                               CType(dialog.Controls.Find("dtpStart", True)(0), DateTimePicker).Value = #2026-01-05#
                               CType(dialog.Controls.Find("dtpEnd", True)(0), DateTimePicker).Value = #2026-02-10#
                               Click(dialog, "btnOK")
                           End Sub)
        ' The line break turns into a space and @StartDate becomes a quoted date. The quotes
        ' already written around '@EndDate' are not doubled: the placeholder becomes just the
        ' quoted date.
        Assert.Equal("SELECT * FROM Visits WHERE VisitDate BETWEEN '2026-01-05' AND '2026-02-10'", sql)
        ' In the title the same placeholders become long-format dates without quotes.
        Assert.Equal($"Visits {#2026-01-05#.ToLongDateString()} to {#2026-02-10#.ToLongDateString()}", title)

        ' Cancelling the date dialog makes BuildSQL return an empty string.
        Assert.Equal("", BuildSQL("SELECT * FROM Visits WHERE VisitDate > @StartDate", "", Sub(dialog) Click(dialog, "btnCancel")))
    End Sub

    <Fact>
    Public Sub SqlReportKeepsEscapedQuotesOfItsScript()
        ' Only the quotes doubled around a placeholder collapse; the script's own escaped quote stays.
        Dim sql = BuildSQL("SELECT * FROM Visits WHERE Note <> 'O''Brien' AND VisitDate > '@StartDate'", "",
                           Sub(dialog)
                               CType(dialog.Controls.Find("rbtnSpecifyDate", True)(0), RadioButton).Checked = True
                               CType(dialog.Controls.Find("dtpStart", True)(0), DateTimePicker).Value = #2026-01-05#
                               CType(dialog.Controls.Find("dtpEnd", True)(0), DateTimePicker).Value = #2026-02-10#
                               Click(dialog, "btnOK")
                           End Sub)
        Assert.Equal("SELECT * FROM Visits WHERE Note <> 'O''Brien' AND VisitDate > '2026-01-05'", sql)
    End Sub

    <Fact>
    Public Sub SqlReportGetsTheChosenHospitals()
        ' The hospitals offered are those of rptsp_GetReportInstitutions; choosing all of them puts each ID in.
        Dim ids As New List(Of String)
        ' The expected list comes straight from the training database: each ID in single quotes,
        ' joined with a comma and a space.
        Using conn As New SqlConnection(TrainingDb), cmd As New SqlCommand("rptsp_GetReportInstitutions", conn) With {.CommandType = CommandType.StoredProcedure}
            conn.Open()
            Using reader = cmd.ExecuteReader()
                While reader.Read
                    ids.Add($"'{reader(0)}'")
                End While
            End Using
        End Using
        Assert.NotEmpty(ids)
        ' The module's g_ConnectionString is pointed at the same database, so the institution
        ' dialog offers the IDs read above.
        Type.GetType("DorriTec.Module1, DorriTec").GetField("g_ConnectionString", Flags).SetValue(Nothing, TrainingDb)

        Dim sql = BuildSQL("SELECT * FROM Patients WHERE InstitutionID IN (@Hospitals)", "",
                           Sub(dialog)
                               Click(dialog, "btnSelectAll")
                               Click(dialog, "btnOK")
                           End Sub)
        Assert.Equal($"SELECT * FROM Patients WHERE InstitutionID IN ({String.Join(", ", ids)})", sql)
    End Sub

    <Fact>
    Public Sub CsvHoldsTheVisibleColumnsQuoted()
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("Name", "Name")
        grid.Columns.Add("Code", "Code")
        grid.Columns.Add("Seen", "Seen")
        ' The hidden Code column must not reach the CSV.
        grid.Columns("Code").Visible = False
        grid.Rows.Add("O""Brien, Ann", "X1", #2026-03-04#)
        Dim file = Path.GetTempFileName()
        Try
            Type.GetType("DorriTec.Module1, DorriTec").GetMethod("DataGridViewToCSV", Flags).Invoke(Nothing, {grid, file})
            ' Every field is wrapped in double quotes, an embedded quote is doubled and the comma
            ' stays inside its field. The date is written as CStr gives it, so the check holds
            ' under any culture.
            Assert.Equal({"""Name"",""Seen""", $"""O""""Brien, Ann"",""{CStr(#2026-03-04#)}"""}, IO.File.ReadAllLines(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
