''' <summary>
''' Dialog that turns a preset choice (this month, last month, this year or last year) or two date
''' pickers into StartDate and EndDate. The OK handler calls BuildValue to fill both properties,
''' then closes with OK, and the caller reads them after the dialog returns. The custom-date group
''' box is enabled by the specify-date option.
''' </summary>
Public Class DateRangePickerDialog
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property ConnectionString As String = ""

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Me.BuildValue() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DateRangePickerDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Function BuildValue() As Boolean
        Dim dCurrent As Date
        Dim year As Integer, month As Integer

        If rbtnThisMonth.Checked Then
            dCurrent = Today
            year = dCurrent.Year
            month = dCurrent.Month
            ' This covers the month so far, from day 1 of the current month up to today rather
            ' than to the month's end.
            StartDate = DateSerial(year, month, 1)
            EndDate = Today
        ElseIf rbtnLastMonth.Checked Then
            dCurrent = Today
            Year = dCurrent.Year
            Month = dCurrent.Month
            ' DateSerial normalises month 0, so in January this yields 1 December of the previous
            ' year.
            StartDate = DateSerial(Year, Month - 1, 1)
            dCurrent = Today
            Year = dCurrent.Year
            Month = dCurrent.Month
            dCurrent = DateSerial(Year, Month, 1)
            ' The day before the first of the current month is the previous month's last day, so
            ' 28-, 29-, 30- and 31-day months all come out right.
            EndDate = dCurrent.AddDays(-1)
        ElseIf rbtnThisYear.Checked Then
            dCurrent = Today
            year = dCurrent.Year
            StartDate = DateSerial(year, 1, 1)
            EndDate = DateSerial(year, 12, 31)
        ElseIf rbtnLastYear.Checked Then
            dCurrent = Today
            year = dCurrent.Year - 1
            StartDate = DateSerial(year, 1, 1)
            EndDate = DateSerial(year, 12, 31)
        Else
            StartDate = dtpStart.Value
            EndDate = dtpEnd.Value
        End If

        Return True
    End Function

    Private Sub PreviousPeriod(ByRef fiscalYear As Integer, ByRef fiscalPeriod As Integer)
        ' Periods run from 1 to 13, so stepping back from period 1 wraps to the prior year; for
        ' example, period 1 of year 5 becomes period 13 of year 4.
        fiscalPeriod = fiscalPeriod - 1
        If fiscalPeriod <= 0 Then
            fiscalPeriod = 13
            fiscalYear = fiscalYear - 1
        End If
    End Sub

    Private Sub rbtnSpecifyDate_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnSpecifyDate.CheckedChanged
        ' The custom-date controls can be used only while this option is checked.
        Me.GroupBox1.Enabled = Me.rbtnSpecifyDate.Checked
    End Sub

End Class
