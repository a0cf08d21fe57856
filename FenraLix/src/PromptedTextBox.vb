' Extends TextBox to draw a prompt in its own font and color while the box is empty and unfocused.
' WndProc tracks focus from the raw focus messages. After the base control handles WM_PAINT,
' WndProc draws the prompt through a temporary Graphics, and when UserPaint is set the prompt is
' drawn from OnPaint instead. Property setters invalidate the control so that the prompt is
' redrawn, and ParseAttrs sets properties from an XML element's children.
Imports Microsoft.VisualBasic
Imports System.Globalization.CultureInfo
Imports System.ComponentModel
Imports System.Drawing

Public Class PromptedTextBox
    Inherits System.Windows.Forms.TextBox

#Region "API / Native Calls"
    ' This does not work for controls that has UserPaint set to true.
    ' The date control is an example where the text are drawn on the
    ' control in it's OnPaint event.  To work with this, override 
    ' OnPaint and draw the prompting text there.
    Private Const WM_SETFOCUS As Integer = 7
    ''' <summary>
    ''' Standard Win32 message numbers, which WndProc compares with m.Msg.
    ''' </summary>
    Private Const WM_KILLFOCUS As Integer = 8
    Private Const WM_ERASEBKGND As Integer = 14
    Private Const WM_PAINT As Integer = 15
#End Region

#Region "Initialization"

    Public Sub New()
        MyBase.New()
        ' Starts the prompt in the control's own font, and the Font override keeps the two in step
        ' afterwards.
        PromptFont = Font
    End Sub

#End Region

#Region "Field Declarations"
    Private _focusSelect As Boolean = True
    ''' <summary>
    ''' True while the box lacks focus. WndProc flips it on focus messages, and both paint paths
    ''' check it.
    ''' </summary>
    Private _drawPrompt As Boolean = True
    Private _promptText As String = String.Empty
    Private _promptColor As Color = SystemColors.GrayText
    Private _promptFont As Font = Control.DefaultFont
    Private _mandatoryField As Boolean
#End Region

#Region "Public Properties"

    <Browsable(True),
    EditorBrowsable(EditorBrowsableState.Always),
    Category("Appearance"),
    Description("The prompt text to display when there is nothing in the Text property.")>
    Public Property PromptText() As String
        Get
            Return _promptText
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are dropped, so "  Name " is shown as "Name".
            _promptText = value.Trim()
            Invalidate()
        End Set
    End Property

    <Browsable(True),
    EditorBrowsable(EditorBrowsableState.Always),
    Category("Appearance"),
    Description("The ForeColor to use when displaying the PromptText.")>
    Public Property PromptForeColor() As Color
        Get
            Return _promptColor
        End Get
        Set(ByVal value As Color)
            _promptColor = value
            Invalidate()
        End Set
    End Property

    <Browsable(True),
    EditorBrowsable(EditorBrowsableState.Always),
    Category("Appearance"),
    Description("The Font to use when displaying the PromptText.")>
    Public Property PromptFont() As Font
        Get
            Return _promptFont
        End Get
        Set(ByVal value As Font)
            _promptFont = value
            Invalidate()
        End Set
    End Property

    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            ' Setting Font also replaces PromptFont, so a separate prompt font must be set after
            ' Font.
            _promptFont = value
        End Set
    End Property

    <Browsable(True),
    EditorBrowsable(EditorBrowsableState.Always),
    Category("Behavior"),
    Description("Automatically select the text when control receives the focus.")>
    Public Property FocusSelect() As Boolean
        Get
            Return _focusSelect
        End Get
        Set(ByVal value As Boolean)
            _focusSelect = value
        End Set
    End Property

    Public Property PrintUnderLine As Boolean = True

#End Region

#Region "Public/Protected Methods"

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        ' Selects existing text on entry when FocusSelect is on.
        If Text.Length > 0 AndAlso _focusSelect Then
            Me.SelectAll()
        End If
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnTextAlignChanged(ByVal e As EventArgs)
        MyBase.OnTextAlignChanged(e)
        ' The prompt's position depends on TextAlign, so the prompt must be redrawn.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' A TextBox only gets OnPaint when UserPaint is set; otherwise WndProc draws the prompt.
        MyBase.OnPaint(e)

        If _drawPrompt _
            AndAlso Text.Length = 0 Then
            DrawTextPrompt(e.Graphics)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Flags change before MyBase.WndProc so that any repaint caused by the focus change
            ' already sees the new state.
            Case WM_SETFOCUS
                ' user has focus, don't draw cue
                _drawPrompt = False
            Case WM_KILLFOCUS
                ' user has lost focus, draw the cue if necessarny
                _drawPrompt = True
        End Select

        MyBase.WndProc(m)

        ' Some controls don't properly fire OnPaint (like the DateTimePicker control)
        ' so we need to force a drawing of the prompt at the right time.
        ' Only do this if the control is empty and not currently in focus

        If m.Msg = WM_PAINT Then
            ' Skipped under UserPaint, because OnPaint draws the prompt in that case and it would
            ' be drawn twice.
            If _drawPrompt _
                AndAlso Text.Length = 0 _
                AndAlso Not GetStyle(ControlStyles.UserPaint) Then
                DrawTextPrompt()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws through a Graphics created for the window, which Using disposes after each draw.
    ''' </summary>
    Protected Overridable Sub DrawTextPrompt()
        ' When necessary, force a paint of the control through a 
        ' DC (device context).  This should cause OnPaint to fire.

        Using g As Graphics = Me.CreateGraphics()
            DrawTextPrompt(g)
        End Using
    End Sub

    Protected Overridable Sub DrawTextPrompt(ByVal canvas As Graphics)
        ' No prompt is drawn on a disabled or read-only box.
        If Enabled And Not Me.ReadOnly Then
            Dim tff As TextFormatFlags = TextFormatFlags.NoPadding _
                Or TextFormatFlags.EndEllipsis
            Dim rc As Rectangle = ClientRectangle

            ' Left alignment shifts the prompt one pixel right and one down, while centered and
            ' right-aligned prompts move only one down.
            Select Case TextAlign
                Case HorizontalAlignment.Center
                    tff = tff Or TextFormatFlags.HorizontalCenter
                    rc.Offset(0, 1)
                Case HorizontalAlignment.Left
                    tff = tff Or TextFormatFlags.Default
                    rc.Offset(1, 1)
                Case HorizontalAlignment.Right
                    tff = tff Or TextFormatFlags.Right
                    rc.Offset(0, 1)
            End Select
            ' BackColor fills behind the text, and EndEllipsis shortens a prompt too long for the
            ' box.
            TextRenderer.DrawText(canvas, _promptText, _promptFont, rc, _promptColor, BackColor, tff)
        End If
    End Sub

    ''' <summary>
    ''' Reads settings from xNode's child elements, matching their names ignoring case and ignoring
    ''' unknown ones.
    ''' </summary>
    Public Overridable Sub ParseAttrs(ByVal xNode As System.Xml.XmlElement)
        For Each xn As System.Xml.XmlNode In xNode.ChildNodes
            Dim key As String = xn.Name
            Dim s As String = xn.InnerText
            Select Case key.ToLower
                Case "prompttext"
                    PromptText = s
                Case "textalign"
                    Select Case s.ToLower
                        Case "center"
                            TextAlign = HorizontalAlignment.Center
                        Case "right"
                            TextAlign = HorizontalAlignment.Right
                        Case Else
                            ' Any value other than center or right, including empty, gives Left.
                            TextAlign = HorizontalAlignment.Left
                    End Select
                Case "maxlength"
                    If IsNumeric(s) Then
                        ' Val reads the number, so "40" sets MaxLength to 40, and text that
                        ' IsNumeric rejects is skipped.
                        MaxLength = CInt(Val(s))
                    End If
                Case "printunderline"
                    ' Only "False", in any case, turns the underline off, and any other text
                    ' leaves the current setting.
                    If String.Compare(s, "False", True) = 0 Then
                        PrintUnderLine = False
                    End If
            End Select
        Next
    End Sub
#End Region

End Class
