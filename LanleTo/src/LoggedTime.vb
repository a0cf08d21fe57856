''' <summary>
''' Displays a chosen time range for log filtering as a text box plus a button that opens a date
''' dialog. The selected range type and, for a custom range, the start and end dates are held here;
''' PopulateTimeName renders them as text. ValueChanged is raised only when the dialog is accepted;
''' setting SelectedIndex in code updates the text silently.
''' </summary>
Public Class LoggedTime

    Event ValueChanged As EventHandler

    Public Enum LoggedTimeTypes
        AnyTime = 0
        Today = 1
        ThisWeek = 2
        ThisMonth = 3
        ThisYear = 4
        Custom = 5
    End Enum

#Region "Constructors"

    Public Property StartDate As Date
    Public Property EndDate As Date

    ''' <summary>
    ''' Starts as Today, but the text box is filled only after the setter or the dialog runs.
    ''' </summary>
    Dim _selectedIndex As LoggedTimeTypes = LoggedTimeTypes.Today
#End Region

#Region "Properties"
    Public Property SelectedIndex() As LoggedTimeTypes
        Get

            Return _selectedIndex
        End Get
        Set(ByVal value As LoggedTimeTypes)
            _selectedIndex = value
            PopulateTimeName()
        End Set
    End Property
#End Region

#Region "Methods"
    Private Sub LoggedTime_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        btnSelect.Left = Me.Width - btnSelect.Width
        ' The button stays on the right edge; the text box is resized only when the control is
        ' wider than the button, avoiding a zero or negative width.
        If Me.Width > btnSelect.Width Then TextBox1.Width = Me.Width - btnSelect.Width
    End Sub
#End Region

#Region "Events"
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Using dlg As New EventDateDialog()
            dlg.LogTimeType = SelectedIndex
            ' Previous dates are passed in only for a custom range, so the dialog does not receive
            ' stale dates for other types.
            If SelectedIndex = LoggedTimeTypes.Custom Then
                dlg.StartDate = StartDate
                dlg.EndDate = EndDate
            End If

            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                _selectedIndex = dlg.LogTimeType

                ' For non-custom types StartDate and EndDate keep their earlier values.
                If dlg.LogTimeType = LoggedTimeTypes.Custom Then
                    _StartDate = dlg.StartDate
                    _EndDate = dlg.EndDate
                End If

                PopulateTimeName()

                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End Using
    End Sub
#End Region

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

                ' When DateDiff reports zero days between the dates, a single date is shown
                ' instead of a From/To range.
                If DateDiff(DateInterval.Day, StartDate, EndDate) = 0 Then
                    TextBox1.Text = StartDate.ToLongDateString
                Else
                    TextBox1.Text = String.Format("From {0} To {1}", StartDate.ToLongDateString, EndDate.ToLongDateString)
                End If
            ' AnyTime and any value outside the listed types show "Any Time".
            Case Else
                TextBox1.Text = "Any Time"
        End Select
    End Sub

End Class
