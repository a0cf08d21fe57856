''' <summary>
''' Modal month calendar for choosing one date. The caller sets SelectedDate before showing it. Load
''' moves the calendar to that date and sizes the form to the calendar plus the button panel.
''' Clicking a date or OK stores the selection start and closes with OK. Cancel or Escape closes
''' with Cancel and leaves SelectedDate as given.
''' </summary>
Public Class DatePickerDialog

    Private _SelectedDate As DateTime
    Property SelectedDate() As DateTime
        Get
            Return _SelectedDate
        End Get
        Set(ByVal value As DateTime)
            _SelectedDate = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.SelectedDate = MonthCalendar1.SelectionStart
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        ' Picking a date in the calendar commits at once, without needing the OK button.
        Me.SelectedDate = MonthCalendar1.SelectionStart
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DatePickerDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MonthCalendar1.SetDate(Me.SelectedDate)
        Me.Width = MonthCalendar1.Width
        Me.Height = MonthCalendar1.Height + TableLayoutPanel1.Height
    End Sub

    Private Sub DatePickerDialog_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
End Class
