''' <summary>
''' A speech balloon holding the messages added to it, drawn on the left or right of the control.
''' PerformAutoSize sets the height that the text needs at the current width.
''' </summary>
Public Class ChatBox
    Inherits Control

    ''' <summary>
    ''' This is the inner margin in pixels between the balloon edge and its text, and also the gap
    ''' above the first message and below each message.
    ''' </summary>
    Private Const Pad As Integer = 6
    Private ReadOnly _messages As New List(Of BalloonMessage)
    Private ReadOnly _headerFont As Font

    Public Sub New()
        ' UserPaint with double buffering draws the control only through OnPaint without flicker,
        ' and ResizeRedraw repaints on every size change, since the balloon bounds depend on Width
        ' and Height.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = Color.White
        ' The header font is derived from Font once, at construction, so a later change of Font
        ' does not reach the headers; Dispose releases it.
        _headerFont = New Font(Font, FontStyle.Bold)
    End Sub

    Public Property Orientation As BalloonMessage.Orientations = BalloonMessage.Orientations.Left

    Public Sub AddChatItem(userName As String, time As DateTime, body As String, answerID As Integer)
        _messages.Add(New BalloonMessage(userName, time, body, answerID))
        ' This only repaints; the height does not follow until PerformAutoSize is called.
        Invalidate()
    End Sub

    ''' <summary>
    ''' The balloon takes four fifths of the width, on the side given by Orientation.
    ''' </summary>
    Private Function BalloonBounds() As Rectangle
        ' Integer division gives four fifths of Width, with a floor of 2 * Pad + 1 so the text
        ' width stays at least 1. For Width 300, w is 240, and a Right balloon starts at x 60.
        Dim w As Integer = Math.Max(Width * 4 \ 5, 2 * Pad + 1)
        Dim x As Integer = If(Orientation = BalloonMessage.Orientations.Left, 0, Width - w)
        ' The width and height are one less than the space because DrawRectangle draws one pixel
        ' beyond the rectangle's right and bottom edges.
        Return New Rectangle(x, 0, w - 1, Height - 1)
    End Function

    Public Sub PerformAutoSize(g As Graphics)
        Dim textWidth As Integer = BalloonBounds().Width - 2 * Pad
        Dim h As Single = Pad
        For Each m As BalloonMessage In _messages
            ' This measures with the same fonts, width and order as OnPaint, so the computed
            ' height matches what is drawn; the two loops must change together.
            h += g.MeasureString(m.Header, _headerFont, textWidth).Height
            h += g.MeasureString(m.Body, Font, textWidth).Height + Pad
        Next
        ' The total is rounded up, and one pixel is added for the bottom border line. With no
        ' messages the height is Pad + 1, which is 7.
        Height = CInt(Math.Ceiling(h)) + 1
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim box As Rectangle = BalloonBounds()
        Dim fill As Color = If(Orientation = BalloonMessage.Orientations.Left, Color.FromArgb(232, 232, 232), Color.FromArgb(204, 229, 255))
        Using b As New SolidBrush(fill)
            e.Graphics.FillRectangle(b, box)
        End Using
        e.Graphics.DrawRectangle(Pens.Silver, box)

        Dim textWidth As Integer = box.Width - 2 * Pad
        Dim y As Single = Pad
        For Each m As BalloonMessage In _messages
            Dim size As SizeF = e.Graphics.MeasureString(m.Header, _headerFont, textWidth)
            e.Graphics.DrawString(m.Header, _headerFont, Brushes.DimGray, New RectangleF(box.X + Pad, y, textWidth, size.Height))
            y += size.Height
            size = e.Graphics.MeasureString(m.Body, Font, textWidth)
            e.Graphics.DrawString(m.Body, Font, Brushes.Black, New RectangleF(box.X + Pad, y, textWidth, size.Height))
            y += size.Height + Pad
        Next
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _headerFont.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
