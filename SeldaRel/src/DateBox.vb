' Extends the prompted text box into a date field with a square picker button at its right edge.
' Typed text is normalized on read, checked on Validating and rewritten in Format on Validated,
' while Text always reads back as yyyy-MM-dd. The button's DatePickerDialog result goes back
' through the Text setter.
Partial Public Class DateBox
    Inherits PromptedTextBox


    Private _format As String
    Private _DEFAULT_FORMAT As String = "yyyy-MM-dd"

    Public Sub New(ByVal font As Font)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Font = font
        ' Format starts as the fixed pattern set directly on the field, so the prompt text is not
        ' changed here.
        _format = DEFAULT_FORMAT

        LayoutButton()
    End Sub

    Public ReadOnly Property DEFAULT_FORMAT() As String
        Get
            Return _DEFAULT_FORMAT
        End Get
    End Property
    Public Property Format() As String
        Get
            Return _format
        End Get
        Set(ByVal value As String)
            _format = value
            ' Only a pattern containing a year part becomes the prompt. Names such as longdate
            ' leave the previous prompt in place.
            If _format.ToLower.IndexOf("yy") >= 0 Then
                MyBase.PromptText = value
            End If
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Public Shadows Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            MyBase.ReadOnly = value
            ' Read-only hides the picker button. EnabledChanged also sets its visibility, so
            ' whichever of the two runs last decides it.
            Me.btnDatePicker.Visible = Not value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Dim strText As String = String.Empty
            ' Blank or unparsable input returns an empty string. Otherwise the parsed value is
            ' rewritten as yyyy-MM-dd regardless of Format.
            Dim strDate As String = GetInputDate()
            If IsDate(strDate) Then
                strText = CDate(strDate).ToString(DEFAULT_FORMAT)
            End If
            Return strText
        End Get
        Set(ByVal value As String)
            Dim strValue As String = FormatDate(value)
            If Not MyBase.Text = strValue Then
                MyBase.Text = strValue
                Invalidate()
            End If
        End Set
    End Property

    Private Function GetInputDate() As String
        Dim strDate As String = MyBase.Text.Trim
        If strDate.Length > 0 Then
            ' Slashes become dashes and all spaces are removed, so text typed with either
            ' separator parses the same way.
            strDate = strDate.Replace("/", "-")
            strDate = strDate.Replace(" ", "")
        End If
        Return strDate
    End Function

    Private Sub DateBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        If MyBase.Text.Length > 0 Then
            ' This goes through the overridden Text setter, so accepted input is redisplayed in
            ' the current Format.
            Me.Text = GetInputDate()
        End If
    End Sub

    Private Sub DateBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Dim strDate As String = GetInputDate()
        If strDate.Length > 0 AndAlso Not IsDate(strDate) Then
            MsgBox("Invalid date. Please enter date in ""yyyy-mm-dd"" format.", MsgBoxStyle.Critical)
            ' Cancelling keeps focus in the box until the text is cleared or parses as a date.
            e.Cancel = True
        End If
    End Sub

    Private Sub btnDatePicker_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDatePicker.Click
        Dim dlg As New DatePickerDialog
        If IsDate(Me.Text) Then
            dlg.SelectedDate = CDate(Me.Text)
        Else
            dlg.SelectedDate = Date.Today
        End If
        dlg.StartPosition = FormStartPosition.Manual
        ' The popup opens below the box when its screen position is in the upper half of the screen,
        ' and above it otherwise.
        If Me.PointToScreen(Point.Empty).Y < (My.Computer.Screen.Bounds.Height / 2) Then
            dlg.Location = Me.PointToScreen(New Point(0, Me.Height))
        Else
            dlg.Location = Me.PointToScreen(New Point(0, -dlg.Height))
        End If
        If dlg.ShowDialog = DialogResult.OK Then
            ' The dialog's date is converted with the default ToString, then reformatted by the
            ' Text setter.
            Me.Text = dlg.SelectedDate.ToString
        End If
        ' ShowDialog does not dispose the form when it closes, so it is disposed here.
        dlg.Dispose()
    End Sub

    Private Sub DateBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        LayoutButton()
    End Sub

    Private Sub btnDatePicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDatePicker.Resize
        ' LayoutButton resizes the button, which raises this event again. Once width equals
        ' height, this check stops the repeat.
        If Me.btnDatePicker.Width <> Me.btnDatePicker.Height Then
            LayoutButton()
        End If
    End Sub

    Private Sub LayoutButton()
        Me.SuspendLayout()
        ' The button is a square as tall as the client area, flush with the right edge.
        Dim nBoxSize As Integer = Me.ClientRectangle.Height
        btnDatePicker.Size = New Size(nBoxSize, nBoxSize)
        btnDatePicker.Location = New Point(Me.ClientRectangle.Width - nBoxSize, 0)
        Me.ResumeLayout()
    End Sub

    Private Sub DateBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        btnDatePicker.Visible = Me.Enabled
    End Sub

    Private Function FormatDate(ByVal strValue As String) As String
        Dim strDate As String = strValue
        If strValue.Length > 0 Then
            If IsDate(strValue) Then
                If Me.Format.Length > 0 Then
                    ' An exception from an invalid custom pattern is swallowed, which leaves the
                    ' input text in place for the check below.
                    Try
                        Select Case Me.Format.ToLower
                            Case ""
                                strDate = CDate(strValue).ToString
                            Case "longdate", "long date"
                                strDate = CDate(strValue).ToLongDateString
                            Case "tolongtimestring", "longtimestring", "longtime"
                                strDate = CDate(strValue).ToLongTimeString
                            Case "shortdate", "short date"
                                strDate = CDate(strValue).ToShortDateString
                            Case "toshorttimestring", "shorttimestring", "shorttime"
                                strDate = CDate(strValue).ToShortTimeString
                            Case Else
                                strDate = CDate(strValue).ToString(Me.Format)
                        End Select
                    Catch ex As Exception
                    End Try
                End If
                ' If the formatted result no longer parses as a date, the default ToString form is
                ' used instead, so the box still holds a parseable date.
                If Not IsDate(strDate) Then
                    strDate = CDate(strValue).ToString
                End If
            Else
                strDate = String.Empty
            End If
        End If
        Return strDate
    End Function
End Class
