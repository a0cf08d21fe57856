''' <summary>
''' Turns a preset or hand-picked range into StartDate and EndDate when OK is pressed. BuildValue
''' fills both only while the first tab is selected; otherwise OK closes with Cancel and the dates
''' keep their earlier values.
''' </summary>
Public Class DateRangePickerDialog

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = If(Me.BuildValue(), Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Cancel)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function BuildValue() As Boolean
        Dim ret As Boolean
        If Me.TabControl1.SelectedIndex = 0 Then
            If Me.rbtnThisWeek.Checked Then
                ' DayOfWeek counts Sunday as 0, so this lands on the week's Sunday. Day 2 on a
                ' Tuesday gives day 0, which DateSerial rolls back to the previous month's last
                ' day.
                Me.StartDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day - Date.Today.DayOfWeek)
                Me.EndDate = Date.Today
            ElseIf Me.rbtnLastWeek.Checked Then
                ' Runs from the Sunday a week earlier to the Saturday just before this week's
                ' Sunday.
                Me.StartDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day - Date.Today.DayOfWeek).AddDays(-7)
                Me.EndDate = DateSerial(Date.Today.Year, Date.Today.Month, Date.Today.Day - Date.Today.DayOfWeek).AddDays(-1)
            ElseIf Me.rbtnThisMonth.Checked Then
                Me.StartDate = DateSerial(Date.Today.Year, Date.Today.Month, 1)
                Me.EndDate = Date.Today
            ElseIf Me.rbtnLastMonth.Checked Then
                ' In January, Month - 1 is 0, which DateSerial turns into December of the previous
                ' year.
                Me.StartDate = DateSerial(Date.Today.Year, Date.Today.Month - 1, 1)
                Me.EndDate = DateSerial(Date.Today.Year, Date.Today.Month, 1).AddDays(-1)
            Else
                Me.StartDate = Me.dtpStart.Value
                Me.EndDate = Me.dtpEnd.Value
            End If
            ret = True
        End If
        Return ret
    End Function

    Private Sub rbtnSpecifyDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSpecifyDate.CheckedChanged
        ' The date pickers can be used only for a custom range.
        Me.GroupBox1.Enabled = Me.rbtnSpecifyDate.Checked
    End Sub

    Public Property StartDate() As Date
    Public Property EndDate() As Date
    Public Property ConnectionString() As String = ""

End Class
