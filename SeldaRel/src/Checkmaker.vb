' Draws a check mark element as a checkbox or as a radio-style circle onto a supplied Graphics
' surface. Checked, Style and Enabled choose the ButtonState flags for the ControlPaint routines.
' The exception is a circle being printed, where Draw paints the ring and dot itself using ForePen
' and DrawingColor. Both paths fill the back color first unless it is transparent.
Imports System.Windows.Forms

Partial Public Class CheckMaker
    Inherits ElementBase

    Private _checked As Boolean = False
    Private _style As CheckMakerStyles = CheckMakerStyles.Square
    Private _clientRect As System.Drawing.Rectangle
    Private _ReadOnly As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Enum CheckMakerStyles
        Square
        Circle
    End Enum

    Public Property [ReadOnly]() As Boolean
        Get
            Return Me._ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me._ReadOnly = value
        End Set
    End Property

    Public Property [Checked]() As Boolean
        Get
            Return Me._checked
        End Get
        Set(ByVal Value As Boolean)
            Me._checked = Value
        End Set
    End Property

    Public Property Style() As CheckMakerStyles
        Get
            Return Me._style
        End Get
        Set(ByVal Value As CheckMakerStyles)
            Me._style = Value
        End Set
    End Property

    Public Sub Draw(ByVal canvas As System.Drawing.Graphics, ByVal drawMode As PageElement.DrawModes)
        ' Elements one pixel high or less are skipped entirely.
        If Me.Height > 1 Then

            Me._clientRect = Me.ClientAreaRect
            ' Screen drawing always goes through ControlPaint. When printing, only the square
            ' style does, while a printed circle takes the hand-drawn branch below.
            If drawMode <> PageElement.DrawModes.Print Or Me._style = CheckMakerStyles.Square Then
                ' The ButtonState flags are distinct bits, so adding each one once gives the same
                ' result as combining them with Or.
                Dim bs As ButtonState = ButtonState.Normal
                If Me._checked Then bs = bs + ButtonState.Checked
                If Me.Enabled = False Then bs += ButtonState.Inactive
                If drawMode = PageElement.DrawModes.Print Then bs += ButtonState.Flat
                If Me._style = CheckMakerStyles.Square Then
                    If Me.BackColor <> Color.Transparent Then
                        Using bgBrush As New SolidBrush(Me.BackColor)
                            canvas.FillRectangle(bgBrush, Me._clientRect)
                        End Using
                    End If
                    ControlPaint.DrawCheckBox(canvas, Me._clientRect, bs)
                Else
                    If Me.BackColor <> Color.Transparent Then
                        Using bgBrush As New SolidBrush(Me.BackColor)
                            canvas.FillEllipse(bgBrush, Me._clientRect)
                        End Using
                    End If
                    ControlPaint.DrawRadioButton(canvas, Me._clientRect, bs)
                End If
            Else
                Using fPen As Pen = ForePen()
                    ' The ring is inset by about 5% of the width plus one: CInt(40 * 0.05 + 1)
                    ' gives 3, so a 40-pixel element gets a 34-pixel ellipse.
                    Dim nPenWidth As Integer = CInt(Me.Width * 0.05 + 1)
                    If nPenWidth = 0 Then nPenWidth = 1
                    ' This branch positions the circle from X, Y, Width and Height, not from the
                    ' client rectangle that ControlPaint uses.
                    Dim rcEllipse As New Rectangle(Me.X + nPenWidth, Me.Y + nPenWidth, Me.Width - nPenWidth - nPenWidth, Me.Height - nPenWidth - nPenWidth)
                    If Me.BackColor <> Color.Transparent Then
                        Using bgBrush As New SolidBrush(Me.BackColor)
                            canvas.FillEllipse(bgBrush, rcEllipse)
                        End Using
                    End If
                    canvas.DrawEllipse(fPen, rcEllipse)
                    If Me._checked Then
                        ' The dot is inset by twice the ring inset: with 3 it moves 6 further in
                        ' on each side, shrinking 34 pixels to 22.
                        nPenWidth = nPenWidth + nPenWidth
                        rcEllipse.X = rcEllipse.X + nPenWidth
                        rcEllipse.Y = rcEllipse.Y + nPenWidth
                        rcEllipse.Width = rcEllipse.Width - (nPenWidth * 2)
                        rcEllipse.Height = rcEllipse.Height - (nPenWidth * 2)
                        Using sb As New SolidBrush(DrawingColor())
                            canvas.FillEllipse(sb, rcEllipse)
                        End Using
                    End If
                End Using
            End If
        End If
    End Sub

    Private Function ForePen() As Pen
        ' The outline is 10% of the width and at least one pixel, so a 40-pixel element gets a
        ' 4-pixel pen.
        Dim penWidth As Short = CShort(Me.Width * 0.1)
        If penWidth < 1 Then penWidth = 1
        Return New Pen(DrawingColor(), penWidth)
    End Function

    Private Function DrawingColor() As Color
        ' A disabled, unchecked mark is drawn in the fore color at half alpha. A checked mark
        ' keeps full color even when disabled.
        If Me.Enabled = False And Me._checked = False Then
            Return Color.FromArgb(128, Me.ForeColor.R, Me.ForeColor.G, Me.ForeColor.B)
        Else
            Return Me.ForeColor
        End If
    End Function

End Class
