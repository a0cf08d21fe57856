''' <summary>
''' A dialog for choosing a logged-time range type with radio buttons, plus start and end dates when
''' the type is Custom. The caller sets LogTimeType, and for Custom also StartDate and EndDate,
''' before showing it. Load checks the matching radio button, and each button's CheckedChanged
''' handler writes its type back into LogTimeType. After DialogResult OK, the caller reads the
''' properties.
''' </summary>
Public Class EventDateDialog

    ''' <summary>
    ''' Serves as both input and output, and changes as soon as a button is checked, so it holds the
    ''' last checked type even after Cancel.
    ''' </summary>
    Public Property LogTimeType As LoggedTime.LoggedTimeTypes

    ''' <summary>
    ''' Both dates default to today and are replaced only on OK with Custom selected; other types
    ''' return them unchanged.
    ''' </summary>
    Public Property StartDate As Date = Date.Today
    Public Property EndDate As Date = Date.Today


    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If LogTimeType = LoggedTime.LoggedTimeTypes.Custom Then
            ' Formatting as "yyyy-MM-dd" and converting back drops the time of day, so a picker
            ' holding 3:45 PM yields midnight of that day.
            Me.StartDate = CDate(dtpStartDate.Value.ToString("yyyy-MM-dd"))
            Me.EndDate = CDate(dtpEndDate.Value.ToString("yyyy-MM-dd"))
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' LogTimeType is not restored here.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub EventDateDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Checking a button raises its CheckedChanged, which stores the same type again; an
        ' unmatched value leaves the buttons as they are.
        Select Case LogTimeType
            Case LoggedTime.LoggedTimeTypes.AnyTime
                Me.rbtAnyTime.Checked = True
            Case LoggedTime.LoggedTimeTypes.Today
                Me.rbtToday.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisWeek
                Me.rbtThisWeek.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisMonth
                Me.rbtThisMonth.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisYear
                Me.rbtThisYear.Checked = True
            Case LoggedTime.LoggedTimeTypes.Custom
                Me.rbtCustom.Checked = True
                Me.dtpStartDate.Value = Me.StartDate
                Me.dtpEndDate.Value = Me.EndDate
            Case Else

        End Select
    End Sub

    Private Sub rbtCustom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtCustom.CheckedChanged
        'event handler
        Me.GroupBox1.Enabled = rbtCustom.Checked
        ' Only the newly checked button writes the type, so the unchecking event of the previous
        ' button cannot overwrite it.
        If rbtCustom.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.Custom
        End If
    End Sub

    Private Sub rbtAnyTime_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtAnyTime.CheckedChanged
        If rbtAnyTime.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.AnyTime
        End If
    End Sub

    Private Sub rbtToday_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtToday.CheckedChanged
        If rbtToday.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.Today
        End If
    End Sub

    Private Sub rbtThisWeek_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtThisWeek.CheckedChanged
        If rbtThisWeek.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisWeek
        End If
    End Sub

    Private Sub rbtThisMonth_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtThisMonth.CheckedChanged
        If rbtThisMonth.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisMonth
        End If
    End Sub

    Private Sub rbtThisYear_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtThisYear.CheckedChanged
        If rbtThisYear.Checked Then
            Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisYear
        End If
    End Sub

End Class
