' A text-box date entry control with a drop-down calendar popup. Typed or picked text is stored in
' _value only through FireDateChange, which raises ValueChanged, TextChanged and
' PropertyChanged("Text") so that data binding on Text sees each change. Besides real dates, the
' control can hold empty text, a plain number when AllowYearOnly is set, or "unknown" when
' AllowUnknown is set. Validating rejects text that breaks these settings, and Validated rewrites
' full dates in long form. The nested Calendar form is created on the first button press, shown
' modally, and writes its choice back through the picker's Text property.
Imports System.ComponentModel

<DefaultBindingProperty("Text")>
Public Class DatePicker
    Implements INotifyPropertyChanged
    Event PropertyChanged(obj As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Shadows Event ValueChanged(sender As Object, e As EventArgs)
    Event MinimumValueExceed(sender As Object, e As EventArgs)
    Event MaximumValueExceed(sender As Object, e As EventArgs)
    Event FutureDateEntered(sender As Object, e As EventArgs)
    Event EmptyDateSpecified(sender As Object, e As EventArgs)
    Const BorderThickness = 1

#Region "Properties"
    ''' <summary>
    ''' Holds the accepted value as text. An empty string means no value, and Text, ToString,
    ''' HasDate and DateValue all read from this field.
    ''' </summary>
    Dim _value As String = String.Empty
    Dim _minimumValue As String = ""
    Dim _maximumValue As String = ""
    'Creating an instance a Calendar class
    Dim Cal As Calendar
    Dim _AllowEmpty As Boolean
    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "True")>
    <Category("Behavior")>
    Public Property AllowEmpty As Boolean
        Get
            Return _AllowEmpty
        End Get
        Set(value As Boolean)
            _AllowEmpty = value
        End Set
    End Property
    Dim _allowUnknown As Boolean
    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Behavior")>
    Public Property AllowUnknown As Boolean
        Get
            Return _allowUnknown
        End Get
        Set(value As Boolean)
            _allowUnknown = value
            ' Keeps an already-open popup's Unknown button in step with this setting.
            If Cal IsNot Nothing Then
                Cal.AllowUnknown = value
            End If
        End Set
    End Property
    Dim _AllowYearOnly As Boolean
    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Behavior")>
    Public Property AllowYearOnly As Boolean
        Get
            Return _AllowYearOnly
        End Get
        Set(value As Boolean)
            _AllowYearOnly = value
        End Set
    End Property

    Dim _AllowMonthOnly As Boolean
    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Behavior")>
    Public Property AllowMonthOnly As Boolean
        Get
            Return _AllowMonthOnly
        End Get
        Set(value As Boolean)
            _AllowMonthOnly = value
        End Set
    End Property

    Dim _AllowFutureDate As Boolean
    <Browsable(True)>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Behavior")>
    Public Property AllowFutureDate As Boolean
        Get
            Return _AllowFutureDate
        End Get
        Set(value As Boolean)
            _AllowFutureDate = value
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(Color), "Window")>
    <Category("Appearance")>
    Public Overrides Property BackColor() As Color
        Get
            ' Colours are delegated to the inner text box, so the control reports whatever the
            ' text box currently uses.
            Return txtDate.BackColor
        End Get
        Set(value As Color)
            txtDate.BackColor = value
            OnPropertyChanged("BackColor")
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(Color), "WindowText")>
    <Category("Appearance")>
    Public Overrides Property ForeColor() As Color
        Get
            Return txtDate.ForeColor
        End Get
        Set(value As Color)
            txtDate.ForeColor = value
            OnPropertyChanged("ForeColor")
        End Set
    End Property

    ReadOnly Property HasDate As Boolean
        Get
            ' True for any text that IsDate accepts, including partial dates, so a year-only
            ' number or "unknown" gives False.
            Return IsDate(_value)
        End Get
    End Property

    ReadOnly Property IsEmpty As Boolean
        Get
            Return _value.Length = 0
        End Get
    End Property

    <EditorBrowsable(EditorBrowsableState.Always)>
    <Browsable(True)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    <Bindable(True)>
    <DefaultValue(GetType(String), "")>
    <Category("Data")>
    Public Overrides Property Text As String
        Get
            ' Reading Text returns the formatted form from ToString, not the raw stored text, so a
            ' full date reads back in long date form.
            Return ToString()
        End Get
        Set(value As String)
            Dim newVal As String = ""
            ' Text that is not a date, an allowed number or an allowed "unknown" becomes empty
            ' rather than raising an error, so assigning invalid text clears the control.
            If value IsNot Nothing AndAlso value.Length > 0 Then
                If IsDate(value) Then
                    newVal = value
                ElseIf IsNumeric(value) And AllowYearOnly Then
                    newVal = value
                ElseIf AllowUnknown And String.Compare(value, "unknown", True) = 0 Then
                    newVal = value
                End If
            End If
            txtDate.Text = newVal
            ' String.Compare returns nonzero when the strings differ ignoring case, and VB treats
            ' nonzero as True, so a change that only alters letter case is not passed on.
            If String.Compare(newVal, _value, True) Then
                FireDateChange(newVal)
            End If
        End Set
    End Property
    Public ReadOnly Property DateValue() As Date
        Get
            ' When _value is not a date, the default Date value is returned, so callers should
            ' check HasDate first.
            If IsDate(_value) Then
                Return CDate(_value)
            End If

            Return CDate(Nothing)
        End Get
    End Property

#End Region

    Protected Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub

    ''' <summary>
    ''' The value is cleared before the text box so that listeners already see the empty value when
    ''' the text box changes.
    ''' </summary>
    Public Sub Clear()
        FireDateChange("")
        txtDate.Text = ""
    End Sub

    Public Sub New()
        ' Set before InitializeComponent so that the starting state matches the DefaultValue(True)
        ' attribute on AllowEmpty.
        AllowEmpty = True

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        Dim ctrLoc As Point


        ' The popup is passed this picker so that its buttons can write back through Text.
        If Cal Is Nothing Then Cal = New Calendar(Me)
        If Not Cal.Visible Then
            ' Settings are copied into the popup each time it opens, because AllowUnknown may have
            ' changed while it was hidden.
            Cal.AllowUnknown = AllowUnknown
            If IsDate(txtDate.Text) Then
                Cal.SelectedDate = Convert.ToDateTime(txtDate.Text)
            Else
                ' SelectedDate treats Nothing as a request to show today's date.
                Cal.SelectedDate = Nothing
            End If

            ' The popup opens 19 pixels below the button's top-left corner. If that would run past
            ' the bottom of the parent, it is moved above. For example, with Location.Y 300, a
            ' popup height of 180 and a parent height of 400, 300 + 180 + 19 = 499 > 400, so Y
            ' becomes 19 - 180 = -161.
            ctrLoc = New Drawing.Point(0, 19)
            If Parent IsNot Nothing Then
                If Location.Y + Cal.Height + 19 > Parent.Height Then
                    ctrLoc.Y = 19 - Cal.Height
                End If
            End If

            Cal.Location = Button1.PointToScreen(ctrLoc)
            ' ShowDialog blocks until the popup closes, so the lines after it run only once a
            ' choice has been made or the popup was dismissed.
            Cal.ShowDialog()

            Dim newText As String = _value
            ' The popup's handlers have already set Text. This re-reads the text box and stores
            ' dates in long form. Text that is not a date keeps the value already held.
            If IsDate(txtDate.Text) Then newText = Convert.ToDateTime(txtDate.Text).ToLongDateString()
            FireDateChange(newText)
            txtDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a new entry replace the old one without clearing it
    ''' first.
    ''' </summary>
    Private Sub DateTimePicker_GotFocus(sender As Object, e As EventArgs) Handles txtDate.GotFocus
        With txtDate
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub
    Private Sub DatePicker_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDoubleClick
        If Cal IsNot Nothing Then
            Cal.AllowUnknown = AllowUnknown
        End If
    End Sub

    Private Sub DatePicker_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The control's height is locked to the text box height. Both resize handlers enforce this
        ' because either control may change size.
        If Height <> txtDate.Height Then
            Height = txtDate.Height
        End If
    End Sub
    Private Sub txtDate_Resize(sender As Object, e As EventArgs) Handles txtDate.Resize
        If Height <> txtDate.Height Then
            Height = txtDate.Height
        End If
    End Sub

    ''' <summary>
    ''' Builds the display text. A full date is shown in long form unless it equals the default Date
    ''' value, which shows as empty. A partial date such as "1/2" is kept as stored. An allowed
    ''' "unknown" is normalised to "Unknown", an allowed number is kept, and anything else gives an
    ''' empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim newText As String = ""

        If _value IsNot Nothing AndAlso _value.Length > 0 Then
            If IsDate(_value) Then
                If IsFullDate(_value) Then
                    If CDate(_value) <> CDate(Nothing) Then
                        newText = CDate(_value).ToLongDateString
                    End If
                Else
                    newText = _value
                End If

            ElseIf AllowUnknown And String.Compare(_value, "unknown", True) = 0 Then
                newText = "Unknown"
            ElseIf AllowYearOnly And IsNumeric(_value) Then
                newText = _value
            End If
        End If

        Return newText
    End Function

    ''' <summary>
    ''' Every change to _value goes through here. The case-sensitive comparison stops events when
    ''' nothing changed, and the three notifications follow the store so that handlers read the new
    ''' value.
    ''' </summary>
    Private Sub FireDateChange(newValue As String)
        If _value <> newValue Then
            _value = newValue
            RaiseEvent ValueChanged(Me, New EventArgs)
            OnTextChanged(New EventArgs)
            OnPropertyChanged("Text")
        End If
    End Sub

    Protected Overridable Sub OnValueChanged(eventargs As EventArgs)
        RaiseEvent ValueChanged(Me, eventargs)
    End Sub


    Private Sub DatePicker_Validated(sender As Object, e As EventArgs) Handles Me.Validated
        ' Trimmed text that forms a full date is rewritten in long date form. Partial dates,
        ' numbers and "unknown" are left as typed.
        Dim strDate As String = txtDate.Text.Trim()

        If strDate.Length > 0 AndAlso IsDate(strDate) AndAlso IsFullDate(strDate) Then
            strDate = CDate(txtDate.Text.Trim()).ToLongDateString
        End If
        If txtDate.Text <> strDate Then
            txtDate.Text = strDate
        End If

        ' Uses the same nonzero-means-different test as the Text setter, so the stored value is
        ' updated only on a case-insensitive difference.
        If String.Compare(_value, strDate, True) Then
            FireDateChange(strDate)
        End If
    End Sub

    Private Sub DatePicker_Validating(sender As Object, e As CancelEventArgs) Handles Me.Validating
        Dim strDate As String = txtDate.Text.Trim()
        ' Empty text passes only when AllowEmpty is set, and allowed unknown or year-only text
        ' passes. Other text must parse with Date.TryParse,
        ' and future dates are rejected unless AllowFutureDate is set.
        e.Cancel = False

        ' Each failing check shows a message box and sets e.Cancel, which keeps focus on the
        ' control until the text is corrected.
        If strDate.Length = 0 Then
            'If it's empty and not allowed to be empty then show an error
            If Not AllowEmpty Then
                MsgBox("Please enter or select a date.", MsgBoxStyle.Critical)
                e.Cancel = True
            End If
        ElseIf Not ((AllowUnknown And String.Compare(strDate, "unknown", True) = 0) Or (AllowYearOnly And IsNumeric(strDate))) Then
            Dim newDate = CDate(Nothing)
            If Date.TryParse(strDate, newDate) Then

                'Make sure date is not a future date
                If Not AllowFutureDate Then
                    ' Only dates after today are rejected, so today's date itself passes.
                    If newDate > Today() Then
                        MsgBox("Future date is not allowed.", MsgBoxStyle.Critical)
                        e.Cancel = True
                    End If
                End If
            Else
                MsgBox("Invalid date. Please enter or select again.", MsgBoxStyle.Critical)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts date parts after treating commas, slashes and dashes as separators and removing
    ''' spaces. For example, "1/2/3" becomes "1-2-3", which has 3 parts and counts as full, while
    ''' "1/2" has 2 parts and does not.
    ''' </summary>
    Private Function IsFullDate(strDate As String) As Boolean
        Return strDate.Replace(",", "-").Replace("/", "-").Replace(" ", "").Split("-"c).Length > 2
    End Function

    Private Sub txtDate_Validating(sender As Object, e As CancelEventArgs) Handles txtDate.Validating
        ' Cancels leaving the text box when the Validate call on this container reports failure.
        If Not Validate() Then
            e.Cancel = True
        End If
    End Sub

#Region "2nd Class"

    ''' <summary>
    ''' A borderless modal popup holding a single-selection MonthCalendar and three buttons. Each
    ''' button and a date pick set the owning picker's Text and then close the form.
    ''' </summary>
    Protected Class Calendar
        Inherits System.Windows.Forms.Form
        Dim MyPicker As DatePicker

        Public Sub New(ByRef Picker As DatePicker) ' Class Constructor

            ' The picker reference is the only route back to the owner. All writes go through its
            ' Text setter, so they pass the same filtering as typed text.
            MyPicker = Picker ' remember the datetimepicker thet created me

            ctlMonthCalendar = New MonthCalendar()
            lblClear = New Button()
            lblUnknown = New Button()
            lblClose = New Button()

            SuspendLayout()

            '
            'ctlMonthCalendar 
            '
            ctlMonthCalendar.Location = New Point(0, 0)
            ctlMonthCalendar.Margin = New Padding(0)
            ' One-day selection, so SelectionStart alone identifies the picked date.
            ctlMonthCalendar.MaxSelectionCount = 1
            ctlMonthCalendar.Name = "ctlMonthCalendar"
            ctlMonthCalendar.ShowTodayCircle = False
            ctlMonthCalendar.TabIndex = 0
            '
            'lblClear
            '
            lblClear.AutoSize = True
            lblClear.Font = Font
            lblClear.ForeColor = SystemColors.HotTrack
            ' These starting positions are later replaced by OnLayout, which places the buttons
            ' relative to the calendar's actual height.
            lblClear.Location = New Point(2, 163)
            lblClear.Name = "lblClear"
            lblClear.Size = New Size(33, 13)
            lblClear.AutoSize = True
            lblClear.TabIndex = 1
            lblClear.Text = "Clear"
            '
            'lblUnknown
            '
            lblUnknown.AutoSize = True
            lblUnknown.Font = Font
            lblUnknown.ForeColor = SystemColors.HotTrack
            lblUnknown.Location = New Point(60, 163)
            lblUnknown.Name = "lblUnknown"
            lblUnknown.Size = New Size(33, 13)
            lblUnknown.AutoSize = True
            lblUnknown.TabIndex = 2
            lblUnknown.Text = "Unknown"
            '
            'lblClose
            '
            lblClose.AutoSize = True
            lblClose.Font = Font
            lblClose.ForeColor = SystemColors.HotTrack
            lblClose.Location = New Point(192, 163)
            lblClose.Name = "lblClose"
            lblClose.Size = New Size(33, 13)
            lblClose.AutoSize = True
            lblClose.TabIndex = 3
            lblClose.Text = "Close"
            '
            'CalendarPopup
            '
            AutoScaleDimensions = New SizeF(6.0!, 13.0!)
            AutoScaleMode = AutoScaleMode.None
            ClientSize = New Size(227, 180)
            ControlBox = False
            Controls.Add(lblClear)
            Controls.Add(lblUnknown)
            Controls.Add(lblClose)
            Controls.Add(ctlMonthCalendar)
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            MaximizeBox = False
            MinimizeBox = False
            Name = "CalendarPopup"
            ShowIcon = False
            ShowInTaskbar = False
            ' Manual start position lets the picker place the form at the screen point it computes
            ' before ShowDialog.
            StartPosition = FormStartPosition.Manual
            ' The form is made tall enough to show the button row plus a 3-pixel margin, and one
            ' pixel wider than the calendar.
            If Height < lblClose.Top + lblClose.Height + 3 Then Height = lblClose.Top + lblClose.Height + 3
            If Width <> ctlMonthCalendar.Width + 1 Then Width = ctlMonthCalendar.Width + 1
            lblClose.Left = Width - lblClose.Width - 4
            ResumeLayout(False)

        End Sub

        Public Property AllowUnknown As Boolean
            Get
                Return _allowUnknown
            End Get
            Set(value As Boolean)
                _allowUnknown = value
                ' The Unknown button can be clicked only while unknown values are allowed.
                lblUnknown.Enabled = value
            End Set
        End Property

        Dim _allowUnknown As Boolean

        Public Property SelectedDate As String
            Get
                ' SelectionStart is always a Date, so this returns it converted to its string
                ' form.
                If IsDate(ctlMonthCalendar.SelectionStart) Then
                    Return CDate(ctlMonthCalendar.SelectionStart)
                Else
                    Return String.Empty
                End If
            End Get
            Set(value As String)
                ' Nothing or text that is not a date opens the calendar on today's date.
                If value IsNot Nothing Then
                    If IsDate(value) Then
                        ctlMonthCalendar.SetDate(Convert.ToDateTime(value))
                    Else
                        ctlMonthCalendar.SetDate(Today())
                    End If
                Else
                    ctlMonthCalendar.SetDate(Today())
                End If
            End Set
        End Property

        '
        'Button handlers
        '
        Private Sub lblClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblClear.Click
            ' Going through Text means an empty assignment is stored as an empty value and raises
            ' change events if a value was held.
            MyPicker.Text = ""
            Close()
        End Sub

        Private Sub lblUnknown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblUnknown.Click
            ' The picker's setter accepts this only when AllowUnknown is set, and otherwise stores
            ' empty text, which the disabled button normally prevents.
            MyPicker.Text = "Unknown"
            Close()
        End Sub

        Private Sub lblClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblClose.Click
            Close()
        End Sub


        Private WithEvents ctlMonthCalendar As MonthCalendar


        Private WithEvents lblClear As Button


        Private WithEvents lblClose As Button


        Private WithEvents lblUnknown As Button

        Private Sub ctlMonthCalendar_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles ctlMonthCalendar.DateSelected
            ' The long date form is a full date, so the picker stores it as a date and later
            ' displays it unchanged.
            MyPicker.Text = e.Start.ToLongDateString
            Close()
        End Sub
        Private Sub ctlMonthCalendar_SizeChanged(sender As Object, e As EventArgs) Handles ctlMonthCalendar.SizeChanged
            ' Keeps the form one pixel wider than the calendar if the calendar resizes itself, for
            ' example after a font change.
            If Width <> ctlMonthCalendar.Width + 1 Then Width = ctlMonthCalendar.Width + 1
        End Sub

        Private Sub Calendar_Resize(sender As Object, e As EventArgs) Handles Me.Resize
            lblClose.Left = Width - lblClose.Width - 4
        End Sub

        ''' <summary>
        ''' Places the buttons in a row 6 pixels below the calendar: Clear at the left, Unknown
        ''' centred, Close at the right with a 2-pixel margin. For example, with Width 227 and an
        ''' Unknown button 60 wide, (227 - 60) / 2 = 83.5, which VB rounds to 84 when it builds the
        ''' Point.
        ''' </summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            SuspendLayout()
            Dim linkLblTop = ctlMonthCalendar.Height + 6
            lblClear.Location = New Point(0, linkLblTop)
            lblUnknown.Location = New Point((Width - lblUnknown.Width) / 2, linkLblTop)
            lblClose.Location = New Point(Width - lblClose.Width - 2, linkLblTop)
            ' The form is enlarged only when it is smaller than the calendar, smaller than the
            ' three buttons side by side plus 6 pixels, or shorter than the button row plus 3
            ' pixels. It is never shrunk here.
            Dim minSize = New Size(Math.Max(ctlMonthCalendar.Width,
                                    (lblClear.Width + lblClose.Width + lblUnknown.Width + 6)),
                               lblClear.Top + lblClear.Height + 3)
            If Size.Width < minSize.Width Or Size.Height < minSize.Height Then
                Size = minSize
            End If
            ResumeLayout()
        End Sub
    End Class

#End Region
End Class
