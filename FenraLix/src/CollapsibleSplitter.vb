Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Splitter that hides and restores the control beside it (ControlToHide). A click on the grip in
''' its middle collapses or expands that control; elsewhere it drags like a plain Splitter while
''' expanded. SplitterDistance is the control's width (height when docked top or bottom); while
''' collapsed it is the size the control gets back on Expand.
''' </summary>
Public Class CollapsibleSplitter
    Inherits Splitter

    Public Enum SplitterState
        Collapsed
        Expanded
    End Enum

    Public Enum VisualStyles
        [Default]
    End Enum

    ''' <summary>
    ''' The grip is 80 pixels along the splitter and spans its full thickness. On a top-docked
    ''' splitter 300 pixels wide, it covers x from 110 to 189.
    ''' </summary>
    Const GRIP_LENGTH As Integer = 80

    Private _controlToHide As Control
    Private _state As SplitterState = SplitterState.Expanded
    ''' <summary>
    ''' Holds the hidden control's size: captured at Collapse and when the first control is
    ''' assigned, and used by Expand. While expanded, SplitterDistance reads the live size instead.
    ''' </summary>
    Private _distance As Integer
    ''' <summary>
    ''' This value is milliseconds slept per animation step; Animate treats a negative value as 0.
    ''' </summary>
    Private _animationDelay As Integer = 20
    ''' <summary>
    ''' This value is pixels per animation step; Animate raises anything below 1 to 1, so the loop
    ''' always advances.
    ''' </summary>
    Private _animationStep As Integer = 20
    Private _useAnimations As Boolean
    Private _expandParentForm As Boolean
    Private _borderStyle3D As Border3DStyle = Border3DStyle.Flat
    Private _visualStyle As VisualStyles = VisualStyles.Default

    Public Event StateChanged As EventHandler

    Public Sub New()
        MyBase.New()
        ' UserPaint hands all drawing to OnPaint. ResizeRedraw repaints on every resize, which
        ' keeps the centred grip centred.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    <Category("Collapsing Options"), Description("The control that is hidden when the splitter collapses.")>
    Public Property ControlToHide() As Control
        Get
            Return _controlToHide
        End Get
        Set(ByVal value As Control)
            _controlToHide = value
            ' The size is captured only while _distance is still 0, so assigning a different
            ' control later keeps the earlier saved size.
            If value IsNot Nothing AndAlso _distance = 0 Then _distance = ControlSize(value)
        End Set
    End Property

    <Category("Collapsing Options")>
    Public Property SplitterDistance() As Integer
        Get
            ' While expanded the getter reports the control's live size; while collapsed, or with
            ' no control, it reports the saved size.
            If _controlToHide IsNot Nothing AndAlso Not IsCollapsed Then Return ControlSize(_controlToHide)
            Return _distance
        End Get
        Set(ByVal value As Integer)
            ' The value is always saved, but the control is resized only while expanded. Set while
            ' collapsed, it becomes the size that Expand restores.
            _distance = value
            If _controlToHide IsNot Nothing AndAlso Not IsCollapsed Then SetControlSize(value)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsCollapsed() As Boolean
        Get
            Return _state = SplitterState.Collapsed
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property State() As SplitterState
        Get
            Return _state
        End Get
    End Property

    <Category("Collapsing Options"), DefaultValue(20)>
    Public Property AnimationDelay() As Integer
        Get
            Return _animationDelay
        End Get
        Set(ByVal value As Integer)
            _animationDelay = value
        End Set
    End Property

    <Category("Collapsing Options"), DefaultValue(20)>
    Public Property AnimationStep() As Integer
        Get
            Return _animationStep
        End Get
        Set(ByVal value As Integer)
            _animationStep = value
        End Set
    End Property

    <Category("Collapsing Options"), DefaultValue(False)>
    Public Property UseAnimations() As Boolean
        Get
            Return _useAnimations
        End Get
        Set(ByVal value As Boolean)
            _useAnimations = value
        End Set
    End Property

    ''' <summary>
    ''' When True the parent form shrinks by the hidden control's size on Collapse and grows back
    ''' on Expand, so the other controls keep their size.
    ''' </summary>
    <Category("Collapsing Options"), DefaultValue(False)>
    Public Property ExpandParentForm() As Boolean
        Get
            Return _expandParentForm
        End Get
        Set(ByVal value As Boolean)
            _expandParentForm = value
        End Set
    End Property

    <Category("Appearance")>
    Public Property BorderStyle3D() As Border3DStyle
        Get
            Return _borderStyle3D
        End Get
        Set(ByVal value As Border3DStyle)
            _borderStyle3D = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property VisualStyle() As VisualStyles
        Get
            Return _visualStyle
        End Get
        Set(ByVal value As VisualStyles)
            _visualStyle = value
            Invalidate()
        End Set
    End Property

    Public Sub Collapse()
        ' This guard makes a second Collapse, or a Collapse with no control, do nothing, so the
        ' parent form is never shrunk twice.
        If _controlToHide Is Nothing OrElse IsCollapsed Then Return
        ' The size must be captured before Animate, because Animate shrinks the control all the
        ' way to 0.
        _distance = ControlSize(_controlToHide)
        If _useAnimations Then Animate(_distance, 0)
        _controlToHide.Visible = False
        ' This restores the size that the animation shrank to 0, so the hidden control keeps its
        ' full size while invisible.
        SetControlSize(_distance)
        ' With ExpandParentForm set, a 200-pixel control makes the form 200 pixels narrower, or
        ' shorter when docked top or bottom.
        ResizeParentForm(-_distance)
        ' The state changes last, so StateChanged handlers see IsCollapsed True with the control
        ' already hidden and resized.
        ChangeState(SplitterState.Collapsed)
    End Sub

    Public Sub Expand()
        If _controlToHide Is Nothing OrElse Not IsCollapsed Then Return
        ' The form grows before the control reappears, so the restored control has room while it
        ' animates in.
        ResizeParentForm(_distance)
        If _useAnimations Then
            ' When animating, the control is shown at size 0 and grown step by step. The two lines
            ' after the If then set the final size and visibility on both paths.
            SetControlSize(0)
            _controlToHide.Visible = True
            Animate(0, _distance)
        End If
        SetControlSize(_distance)
        _controlToHide.Visible = True
        ChangeState(SplitterState.Expanded)
    End Sub

    Private Sub ChangeState(ByVal newState As SplitterState)
        ' The repaint is queued before the event is raised, so the grip's arrow flips to match the
        ' new state.
        _state = newState
        Invalidate()
        RaiseEvent StateChanged(Me, EventArgs.Empty)
    End Sub

    Private Function Horizontal() As Boolean
        ' Only Top and Bottom count as horizontal; Left, Right, Fill and None all size the control
        ' by its width.
        Return Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom
    End Function

    Private Function ControlSize(ByVal ctl As Control) As Integer
        If Horizontal() Then Return ctl.Height
        Return ctl.Width
    End Function

    Private Sub SetControlSize(ByVal size As Integer)
        If Horizontal() Then
            _controlToHide.Height = size
        Else
            _controlToHide.Width = size
        End If
    End Sub

    Private Sub Animate(ByVal fromSize As Integer, ByVal toSize As Integer)
        ' Collapsing 200 pixels with step 20 passes through 180, 160 and so on to 0 in 10 steps.
        ' With step 30 it goes 170, 140, 110, 80, 50, 20 and then is clamped to 0, taking 7 steps.
        Dim stepSize As Integer = Math.Max(1, _animationStep)
        Dim size As Integer = fromSize
        While size <> toSize
            If toSize > size Then size = Math.Min(toSize, size + stepSize) Else size = Math.Max(toSize, size - stepSize)
            SetControlSize(size)
            ' The loop runs on the UI thread and sleeps between steps, so Update forces the parent
            ' to paint each intermediate size right away.
            _controlToHide.Parent?.Update()
            Threading.Thread.Sleep(Math.Max(0, _animationDelay))
        End While
    End Sub

    Private Sub ResizeParentForm(ByVal delta As Integer)
        If Not _expandParentForm Then Return
        Dim frm As Form = FindForm()
        If frm Is Nothing Then Return
        ' When the splitter is docked top or bottom the form's height changes; otherwise its width
        ' does.
        If Horizontal() Then frm.Height += delta Else frm.Width += delta
    End Sub

    Private Function GripRectangle() As Rectangle
        If Horizontal() Then
            ' This centres the grip along the splitter. A horizontal splitter 300 wide places it
            ' at x (300 - 80) \ 2 = 110, while a vertical one centres it on the height.
            Return New Rectangle((Width - GRIP_LENGTH) \ 2, 0, GRIP_LENGTH, Height)
        End If
        Return New Rectangle(0, (Height - GRIP_LENGTH) \ 2, Width, GRIP_LENGTH)
    End Function

    ''' <summary>
    ''' A press on the grip toggles the control; elsewhere the base splitter drags, but only while
    ''' expanded (collapsed, there is nothing to size).
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' A press on the grip returns before MyBase.OnMouseDown, so no drag ever starts from the
        ' grip.
        If _controlToHide IsNot Nothing AndAlso GripRectangle().Contains(e.Location) Then
            If IsCollapsed Then Expand() Else Collapse()
            Return
        End If
        If Not IsCollapsed Then MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        ' The cursor shows a hand over the grip, the default cursor when collapsed (since dragging
        ' is off), and the split cursor otherwise.
        If _controlToHide IsNot Nothing AndAlso GripRectangle().Contains(e.Location) Then
            Cursor = Cursors.Hand
        ElseIf IsCollapsed Then
            Cursor = Cursors.Default
        Else
            Cursor = If(Horizontal(), Cursors.HSplit, Cursors.VSplit)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Paints the border in BorderStyle3D and, on the grip, a small arrow pointing the way the
    ''' control will move.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' With no ControlToHide, only the background and the 3D border are drawn.
        e.Graphics.Clear(BackColor)
        ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, _borderStyle3D)
        If _controlToHide Is Nothing Then Return

        Dim r As Rectangle = GripRectangle()
        Using br As New SolidBrush(SystemColors.ControlDark)
            e.Graphics.FillRectangle(br, r)
        End Using
        ' The arrow points towards the hidden side when expanded, away from it when collapsed.
        Dim towards As Boolean = Not IsCollapsed
        Dim cx As Integer = r.X + r.Width \ 2
        Dim cy As Integer = r.Y + r.Height \ 2
        ' The value a is half the arrow's base, so the triangle is 7 pixels wide and 3 pixels
        ' deep, centred on the grip.
        Dim a As Integer = 3
        Dim pts() As Point
        Select Case Dock
            Case DockStyle.Top, DockStyle.Bottom
                ' When docked Top and expanded, (True = True) points the arrow up, toward the
                ' hidden control. When collapsed, (True = False) points it down, and docked Bottom
                ' gives the reverse.
                Dim up As Boolean = (Dock = DockStyle.Top) = towards
                pts = If(up, New Point() {New Point(cx - a, cy + 1), New Point(cx + a, cy + 1), New Point(cx, cy - 2)},
                             New Point() {New Point(cx - a, cy - 1), New Point(cx + a, cy - 1), New Point(cx, cy + 2)})
            Case Else
                ' When docked Left and expanded, the arrow points left. When docked Right and
                ' expanded, (False = True) is False, so it points right. Fill and None are drawn
                ' as if docked Left.
                Dim left As Boolean = (Dock <> DockStyle.Right) = towards
                pts = If(left, New Point() {New Point(cx + 1, cy - a), New Point(cx + 1, cy + a), New Point(cx - 2, cy)},
                               New Point() {New Point(cx - 1, cy - a), New Point(cx - 1, cy + a), New Point(cx + 2, cy)})
        End Select
        e.Graphics.FillPolygon(SystemBrushes.ControlText, pts)
    End Sub
End Class
