''' <summary>
''' Displays a chosen time range in a text box, and its button opens EventDateDialog to change that
''' range. StartDate and EndDate matter only for Custom. They are stored in UTC, while the dialog
''' and the text work in local time. Setting SelectedIndex in code refreshes the text without
''' raising ValueChanged. A dialog confirmed with OK updates the choice, refreshes the text and
''' raises ValueChanged. Custom shows one long date when both ends fall on the same local day, and
''' otherwise "From ... To ...". Any other value shows "Any Time". Resizing keeps the button at the
''' right edge and fills the rest with the text box.
''' </summary>
Public Class LoggedTime
    Enum LoggedTimeTypes
        AnyTime
        Today
        ThisWeek
        ThisMonth
        ThisYear
        Custom
    End Enum
    Public Event ValueChanged As EventHandler
    Public Property StartDate() As Date
    Public Property EndDate() As Date
    Private _selectedIndex As LoggedTimeTypes = LoggedTimeTypes.Today
    Public Property SelectedIndex() As LoggedTimeTypes
        Get
            Return _selectedIndex
        End Get
        Set(ByVal value As LoggedTimeTypes)
            _selectedIndex = value
            PopulateTimeName()
        End Set
    End Property
    Private Sub LoggedTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        btnSelect.Left = Me.Width - btnSelect.Width
        If (Me.Width > btnSelect.Width) Then TextBox1.Width = Me.Width - btnSelect.Width
    End Sub


    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Using dlg As New EventDateDialog
            dlg.LogTimeType = Me.SelectedIndex
            If (Me.SelectedIndex = LoggedTimeTypes.Custom) Then
                dlg.StartDate = StartDate.ToLocalTime
                dlg.EndDate = EndDate.ToLocalTime
            End If
            If (dlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                _selectedIndex = dlg.LogTimeType
                If (dlg.LogTimeType = LoggedTimeTypes.Custom) Then
                    _StartDate = dlg.StartDate.ToUniversalTime
                    _EndDate = dlg.EndDate.ToUniversalTime
                End If
                PopulateTimeName()
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Using
    End Sub
    Private Sub PopulateTimeName()
        Select Case _selectedIndex
            Case LoggedTimeTypes.Today
                TextBox1.Text = "Today"
            Case LoggedTimeTypes.ThisWeek
                TextBox1.Text = "This Week"
            Case LoggedTimeTypes.ThisMonth
                TextBox1.Text = "This Month"
            Case LoggedTimeTypes.ThisYear
                TextBox1.Text = "This Year"
            Case LoggedTimeTypes.Custom
                If (DateDiff(DateInterval.Day, StartDate.ToLocalTime, EndDate.ToLocalTime) = 0) Then
                    TextBox1.Text = StartDate.ToLocalTime.ToLongDateString
                Else
                    TextBox1.Text = String.Format("From {0} To {1}", Me.StartDate.ToLocalTime.ToLongDateString, EndDate.ToLocalTime.ToLongDateString)
                End If
            Case Else
                TextBox1.Text = "Any Time"
        End Select
    End Sub

End Class
