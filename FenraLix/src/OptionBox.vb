' A user control that shows one chosen text value, shows a prompt while that value is empty, and
' has a button that opens a SingleChoiceForm popup listing ChoiceItems. Each button click builds a
' fresh popup, seeds it with the current text, items and "other" settings, and places it just
' below the control. When that popup deactivates, or is hidden holding a different value, its
' SelectedValue becomes the text, TextChanged is raised and the control repaints. WndProc tracks
' focus so the prompt is drawn only while the control is unfocused. Resize handling enforces a
' minimum size and keeps the square button centred at the right edge.
Imports System.ComponentModel

<DefaultBindingProperty("Text")>
Public Class OptionBox

    ''' <summary>
    ''' Focus-gained and focus-lost message codes; WndProc uses them to switch prompt drawing off
    ''' and on.
    ''' </summary>
    Const WM_SETFOCUS As Int32 = &H7
    Const WM_KILLFOCUS As Int32 = &H8

    Const WM_ERASEBKGND As Int32 = 14
    ''' <summary>
    ''' WndProc checks for this paint message after base handling, to overlay the prompt when the
    ''' control is not user-painted.
    ''' </summary>
    Const WM_PAINT As Int32 = &HF
    ''' <summary>
    ''' WithEvents wires the Deactivate and VisibleChanged handlers to whichever form is assigned
    ''' here, and btnPopup_Click assigns a new form on every click.
    ''' </summary>
    Private WithEvents PopupForm As SingleChoiceForm
    Private _keyToHidePicker As Keys
    Private _text As String
    Private _borderStyle As OptionBox.BorderStyles
    Private _items As ChoiceItemCollection

    Private _focusSelect As Boolean = True

    ''' <summary>
    ''' Starts True, so the prompt shows before the control ever gets focus; Paint and WndProc both
    ''' read it.
    ''' </summary>
    Private _drawPrompt As Boolean = True

    Private _promptText As String = String.Empty
    Private _promptColor As Color = SystemColors.GrayText
    Private _promptFont As Font = Nothing

    Private _AllowsOther As Boolean
    Private _TextAlign As HorizontalAlignment

    Sub New()
        InitializeComponent()

        _text = String.Empty
        _borderStyle = BorderStyles.UnderLine
        _items = New ChoiceItemCollection
    End Sub

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), Category("Appearance")>
    <Description("The prompt text to display when there is nothing in the Text property.")>
    Public Property PromptText() As String
        Get
            Return _promptText
        End Get
        Set(ByVal value As String)
            ' Surrounding whitespace is removed, so a prompt made only of spaces becomes empty and
            ' draws nothing visible.
            _promptText = value.Trim
            Invalidate()
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), Category("Appearance")>
    <Description("The ForeColor to use when displaying the PromptText.")>
    Public Property PromptForeColor() As Color
        Get
            Return _promptColor
        End Get
        Set(ByVal value As Color)
            _promptColor = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), Category("Appearance")>
    <Description("The Font to use when displaying the PromptText.")>
    Public Property PromptFont() As Font
        Get
            Return _promptFont
        End Get
        Set(ByVal value As Font)
            _promptFont = value
            Invalidate()
        End Set
    End Property


    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), Category("Behavior")>
    <Description("Automatically select the text when control receives the focus.")>
    Public Property FocusSelect() As Boolean
        Get
            Return _focusSelect
        End Get
        Set(ByVal value As Boolean)
            _focusSelect = value
        End Set
    End Property


    Public Property AllowsOther() As Boolean
        Get
            Return _AllowsOther
        End Get
        Set(ByVal value As Boolean)
            _AllowsOther = value

        End Set
    End Property

    Public Property BorderStyle() As BorderStyles
        Get
            Return _borderStyle
        End Get
        Set(ByVal value As BorderStyles)
            _borderStyle = value
            Invalidate()
        End Set
    End Property

    Public Property ButtonSize() As Integer
        Get
            Return btnPopup.Width
        End Get
        Set(ByVal value As Integer)
            Dim size As Integer = value

            ' The upper bound is applied before the lower one. With Height 24, a value of 30
            ' becomes 20 and a value of 2 becomes 5; if Height is below 9, the result is still 5.
            ' Setting Size raises SizeChanged, which recentres the button.
            If (size > Me.Height - 4) Then size = Me.Height - 4
            If (size < 5) Then size = 5

            btnPopup.Size = New Size(size, size)
        End Set
    End Property

    Public Property ChoiceItems() As ChoiceItemCollection
        Get
            Return _items
        End Get
        Set(ByVal value As ChoiceItemCollection)
            ' Nothing is ignored and the current collection is kept, so the getter keeps returning
            ' a collection set in the constructor or here.
            If (value IsNot Nothing) Then _items = value
        End Set
    End Property

    <Browsable(True)>
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            ' Nothing is ignored, so _text never becomes Nothing through this setter and
            ' Text.Length can be read in Paint, WndProc and DrawTextPrompt. Setting Text here does
            ' not raise TextChanged; only a pick in the popup does.
            If (value IsNot Nothing) Then
                _text = value
                Invalidate()
            End If
        End Set
    End Property

    Public Property Value() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property


    Public Property TextAlign() As HorizontalAlignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            ' No Invalidate here, so a new alignment appears at the next repaint.
            _TextAlign = value
        End Set
    End Property

    Private Function CalculateLocation(ByVal sSizeOfForm As Size) As Point
        ' Location is relative to the parent, but it is passed as if it were a client point.
        ' Subtracting Location again gives the control's own screen origin, for example Location
        ' (10,20) with client origin at screen (300,400): (310,420) becomes (300, 400+Height), the
        ' bottom-left corner.
        Dim biLocation As Point = PointToScreen(Location)

        biLocation = New Point(biLocation.X - Location.X, biLocation.Y + Height - Location.Y)

        Return biLocation
    End Function

    ' Raised when a value has been chosen in the popup
    <Browsable(True)>
    Public Event TextChanged As EventHandler

    Private Sub FireEvents()
        ' Raise the TextChanged event
        RaiseEvent TextChanged(Me, New EventArgs)
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

    Private Sub PopupForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles PopupForm.Deactivate
        ' SelectedValue is read before Close, then listeners are notified and the control repaints
        ' with the new text.
        _text = PopupForm.SelectedValue
        PopupForm.Close()

        FireEvents()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Under Mono with no window manager, hiding the popup after a pick raises no Deactivate, so a
    ''' hidden popup with a new value ends the pick too.
    ''' </summary>
    Private Sub PopupForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PopupForm.VisibleChanged
        ' The comparison with _text stops a second run: when Deactivate closes the form, the form
        ' is hidden holding a value already copied into _text.
        If Not PopupForm.Visible AndAlso PopupForm.SelectedValue <> _text Then PopupForm_Deactivate(sender, e)
    End Sub

    Private Sub OptionBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Invalidate()
    End Sub

    Private Sub OptionBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Rectangle is a structure, so shrinking this copy below leaves ClientRectangle itself
            ' untouched.
            Dim ctlClientArea As Rectangle = ClientRectangle
            Dim graphMain As Graphics = e.Graphics

            ' Standard color handling, nothing special...
            If Enabled Then
                ' When enabled all you need to do is clear the client
                ' area with the BackColor property of the control
                graphMain.Clear(BackColor)
            Else
                ' When disabled, we'll offer an alternate color
                graphMain.Clear(Color.LightGray)
            End If

            ' Draw the text!
            If (Text.Length > 0) Then

                Using sbForeColor As SolidBrush = New SolidBrush(ForeColor)
                    ' Create the string formatting object
                    Using sfFormat As StringFormat = GetStringFormat()

                        ' Display the value
                        graphMain.DrawString(Text, Font, sbForeColor, ctlClientArea, sfFormat)
                    End Using
                End Using
            ElseIf (_drawPrompt = True) Then
                ' Reached only when the text is empty and the control is unfocused.
                DrawTextPrompt(e.Graphics)
            End If

            ' A rectangle of width W drawn with a 1-pixel pen covers W+1 pixels, so shrinking by
            ' one keeps the right and bottom border lines inside the client area.
            ctlClientArea.Width -= 1
            ctlClientArea.Height -= 1

            Select Case BorderStyle
                Case BorderStyles.Single
                    ' Draw a full border around the control
                    Using borderPen As New Pen(Color.FromArgb(255, 127, 157, 185), 1F)
                        e.Graphics.DrawRectangle(borderPen, ctlClientArea)
                    End Using
                Case BorderStyles.UnderLine
                    ' The underline runs along the last pixel row, Height-1, across the full
                    ' width.
                    e.Graphics.DrawLine(Pens.LightGray, 0, ctlClientArea.Height, Width, ctlClientArea.Height)
            End Select
        Catch ex As Exception
            ' Any drawing failure is reported in a message box instead of propagating out of the
            ' paint event.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_SETFOCUS
                _drawPrompt = False
            Case WM_KILLFOCUS
                _drawPrompt = True
        End Select

        MyBase.WndProc(m)

        ' With UserPaint on, the Paint handler already draws the prompt; this extra pass after
        ' WM_PAINT covers only the case where the style is off.
        If (_drawPrompt = True AndAlso Text.Length = 0 AndAlso (GetStyle(ControlStyles.UserPaint) = False)) Then
            If (m.Msg = WM_PAINT) Then
                DrawTextPrompt()
            End If
        End If
    End Sub

    Protected Overridable Sub DrawTextPrompt()
        ' Used outside a paint event; the Using disposes the Graphics created here.
        Using g As Graphics = CreateGraphics()
            DrawTextPrompt(g)
        End Using
    End Sub

    Protected Overridable Sub DrawTextPrompt(ByVal canvas As Graphics)
        ' Don't do anything if we should't be here...
        If Enabled = False Or Text.Length > 0 Then Return

        ' Draw shadow text using the value of the PromptText property
        Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding
        Dim textBounds As Rectangle = ClientRectangle

        Select Case TextAlign
            Case Windows.Forms.HorizontalAlignment.Center
                textFlags = textFlags Or TextFormatFlags.HorizontalCenter
            Case Windows.Forms.HorizontalAlignment.Left
                textFlags = textFlags Or TextFormatFlags.Left
                ' The 3-pixel shift keeps left-aligned prompt text off the border.
                textBounds.Offset(3, 0)
            Case Windows.Forms.HorizontalAlignment.Right
                textFlags = textFlags Or TextFormatFlags.Right
        End Select

        textFlags = textFlags Or TextFormatFlags.VerticalCenter

        ' We'll use the GDI TextRenderer to draw the text
        TextRenderer.DrawText(canvas, _promptText, _promptFont, textBounds, _promptColor, BackColor, textFlags)
    End Sub

    Private Sub btnPopup_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnPopup.Click
        ' A fresh popup is created and configured on every click; the previous one is closed by
        ' its Deactivate handler.
        PopupForm = New SingleChoiceForm
        PopupForm.KeyToHidePicker = _keyToHidePicker


        PopupForm.SelectedValue = _text
        PopupForm.Location = CalculateLocation(PopupForm.Size)
        ' Makes the popup at least as wide as the control.
        PopupForm.MinimumWidth = Me.Width

        PopupForm.AllowsOther = AllowsOther
        PopupForm.OtherTextBoxWidth = OtherTextBoxWidth
        PopupForm.ChoiceItems = ChoiceItems

        PopupForm.Show()
        PopupForm.BringToFront()

    End Sub


    ''' <summary>
    ''' Default width of 96, handed to each popup when it opens.
    ''' </summary>
    Private _OtherTextBoxWidth As Integer = 96
    Public Property OtherTextBoxWidth() As Integer
        Get
            Return _OtherTextBoxWidth
        End Get
        Set(ByVal value As Integer)
            _OtherTextBoxWidth = value
        End Set
    End Property



    Private Sub OptionBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' For example, a Font.Height of 15 gives a minimum height of 20. Setting Height or Width
        ' here raises Resize again, and that second pass finds the size already valid.
        Dim MinHeight As Integer = Font.Height + 5

        If (Height < MinHeight) Then
            Height = MinHeight
        End If

        If (Width < 40) Then
            Width = 40
        End If

        ' The button is only shrunk here, never grown. At Height 20 it is capped at 16.
        Dim NewSize As Integer = Me.Height - 4

        If (btnPopup.Height > NewSize) Then
            btnPopup.Size = New Size(NewSize, NewSize)
        End If

        ' Called even when the button size did not change, because a width change alone moves the
        ' button's right edge.
        RelocateDropdownButton()
    End Sub

    Private Sub btnPopup_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPopup.SizeChanged
        RelocateDropdownButton()
    End Sub

    Private Function GetStringFormat() As StringFormat
        ' GDI+ string formatting object
        Dim sfFormat As New StringFormat()

        ' Left and any unmatched value fall to Near.
        Select Case TextAlign
            Case HorizontalAlignment.Right
                sfFormat.Alignment = StringAlignment.Far
            Case HorizontalAlignment.Center
                sfFormat.Alignment = StringAlignment.Center
            Case Else
                sfFormat.Alignment = StringAlignment.Near
        End Select

        sfFormat.LineAlignment = StringAlignment.Center
        ' LineLimit stops a partly clipped line from being drawn; with Trimming None, text longer
        ' than the width is cut without an ellipsis. Paint disposes the returned object.
        sfFormat.FormatFlags = StringFormatFlags.LineLimit
        sfFormat.Trimming = StringTrimming.None

        Return sfFormat

    End Function

    ''' <summary>
    ''' Builds the same alignment as GetStringFormat, but as TextRenderer flags: vertically centred,
    ''' with no ellipsis or padding flags.
    ''' </summary>
    Private Function GetTextFormat() As TextFormatFlags
        Dim tffFlags As TextFormatFlags

        tffFlags = Nothing

        ' Start with VerticalCenter
        tffFlags = TextFormatFlags.VerticalCenter

        ' Handle horizontal alignment
        Select Case TextAlign
            Case HorizontalAlignment.Center
                tffFlags = tffFlags Or TextFormatFlags.HorizontalCenter
            Case HorizontalAlignment.Left
                tffFlags = tffFlags Or TextFormatFlags.Left
            Case HorizontalAlignment.Right
                tffFlags = tffFlags Or TextFormatFlags.Right
        End Select

        Return tffFlags
    End Function

    Private Sub RelocateDropdownButton()
        ' Centres the button vertically, rounding down. With Height 24 and a 16-pixel button, Top
        ' is 4 and Left is Width-18, leaving a 2-pixel margin at the right.
        btnPopup.Top = CInt(Math.Floor((Height - btnPopup.Height) / 2))
        btnPopup.Left = Width - btnPopup.Width - 2
    End Sub

    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Solid has the same value as Single, so Paint's Single case draws the full border for both.
    ''' None matches no case and draws no border.
    ''' </summary>
    Public Enum BorderStyles As Integer
        None = 0
        [Single] = 1
        UnderLine = 2
        Solid = [Single]
    End Enum
End Class
