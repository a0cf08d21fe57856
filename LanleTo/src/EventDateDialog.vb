''' <summary>
''' Lets the user pick a logged-time filter with radio buttons, plus a start and end date for the
''' custom option, and returns the choice through three properties. The caller sets LogTimeType (and
''' the dates for a custom range) before showing the form. Load checks the matching button, and each
''' button's CheckedChanged handler writes its type back to LogTimeType. The dates are read from the
''' pickers only when OK is pressed with the custom type.
''' </summary>
Public Class EventDateDialog
    Private _LogTimeType As LoggedTime.LoggedTimeTypes
    Public Property LogTimeType() As LoggedTime.LoggedTimeTypes
        Get
            Return _LogTimeType
        End Get
        Set(ByVal Value As LoggedTime.LoggedTimeTypes)
            _LogTimeType = Value
        End Set
    End Property

    ''' <summary>
    ''' StartDate and EndDate start as today with no time part and change only when a custom range
    ''' is confirmed with OK.
    ''' </summary>
    Private _StartDate As Date = Date.Today
    Public Property StartDate() As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As Date)
            _StartDate = Value
        End Set
    End Property

    Private _EndDate As Date = Date.Today
    Public Property EndDate() As Date

        Get
            Return _EndDate
        End Get
        Set(ByVal Value As Date)
            _EndDate = Value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.LogTimeType = LoggedTime.LoggedTimeTypes.Custom Then
            ' The picker value becomes a long date string and is converted back to Date, so the
            ' time of day is dropped, e.g. 14:25 on a day becomes 00:00; the conversion follows
            ' the current culture.
            Me.StartDate = dtpStartDate.Value.ToLongDateString
            Me.EndDate = dtpEndDate.Value.ToLongDateString
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The radio handlers update LogTimeType while the form is open, so after Cancel the
        ' property may differ from what the caller set; only DialogResult tells the outcomes
        ' apart.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub EventDateDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Checking a button here raises its CheckedChanged handler, which sets LogTimeType to the
        ' same value again; for non-custom types the pickers keep their designer values.
        Select Case Me.LogTimeType
            Case LoggedTime.LoggedTimeTypes.AnyTime
                rbtAnyTime.Checked = True
            Case LoggedTime.LoggedTimeTypes.Today
                rbtToday.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisWeek
                rbtThisWeek.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisMonth
                rbtThisMonth.Checked = True
            Case LoggedTime.LoggedTimeTypes.ThisYear
                rbtThisYear.Checked = True
            Case LoggedTime.LoggedTimeTypes.Custom
                rbtCustom.Checked = True
                dtpStartDate.Value = Me.StartDate
                dtpEndDate.Value = Me.EndDate
        End Select
    End Sub

    Private Sub rbtCustom_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCustom.CheckedChanged
        ' This also runs when another option unchecks custom, so the date group is disabled again.
        GroupBox1.Enabled = rbtCustom.Checked
        If rbtCustom.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.Custom
    End Sub

    Private Sub rbtAnyTime_CheckedChanged(sender As Object, e As EventArgs) Handles rbtAnyTime.CheckedChanged
        If rbtAnyTime.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.AnyTime
    End Sub

    Private Sub rbtToday_CheckedChanged(sender As Object, e As EventArgs) Handles rbtToday.CheckedChanged
        If rbtToday.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.Today
    End Sub

    Private Sub rbtThisWeek_CheckedChanged(sender As Object, e As EventArgs) Handles rbtThisWeek.CheckedChanged
        If rbtThisWeek.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisWeek
    End Sub

    Private Sub rbtThisMonth_CheckedChanged(sender As Object, e As EventArgs) Handles rbtThisMonth.CheckedChanged
        If rbtThisMonth.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisMonth
    End Sub

    Private Sub rbtThisYear_CheckedChanged(sender As Object, e As EventArgs) Handles rbtThisYear.CheckedChanged
        If rbtThisYear.Checked Then Me.LogTimeType = LoggedTime.LoggedTimeTypes.ThisYear
    End Sub

End Class
