' A button that paints a small glyph on top of its normal drawing, chosen by ButtonType: a cross
' for Cancel, and a green box with a tick for Check. Up and Down get no glyph from the paint
' handler. Changing ButtonType invalidates the control so the glyph is redrawn.
Imports System.Drawing.Drawing2D

Public Class SmallIconButton
	Inherits Button

	Public Enum ButtonTypes
		Cancel
		Up
		Down
		Check
	End Enum

	Private _buttonType As ButtonTypes = ButtonTypes.Cancel
	Property ButtonType As ButtonTypes
		Get
			Return _buttonType
		End Get
		Set(value As ButtonTypes)
			_buttonType = value
			Invalidate()
		End Set
	End Property

	Private Sub SmallIconButton_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
		Select Case _buttonType
			Case ButtonTypes.Cancel
				' The stroke width and the inset are a tenth of the size, rounded up. A
				' 25-pixel-wide button gets a 3-pixel band, and its lines end 6 pixels from the
				' right edge.
				Dim bandSize As Integer = Math.Ceiling(Me.Width / 10)
				Dim bandVertical As Integer = Math.Ceiling(Me.Height / 10)
				Using pn As New Pen(Me.ForeColor, bandSize)
					e.Graphics.DrawLine(pn, bandSize, bandVertical, Me.Width - (bandSize * 2), Me.Height - (bandVertical * 2))
					e.Graphics.DrawLine(pn, Me.Width - (bandSize * 2), bandVertical, bandSize, Me.Height - (bandVertical * 2))
				End Using
			Case ButtonTypes.Check
				' An alpha of 192 makes the green partly transparent.
				Using pn As New Pen(Color.FromArgb(192, 0, 255, 0), 2)
					Dim w As Integer = Me.ClientRectangle.Width - 1
					Dim h As Integer = Me.ClientRectangle.Height - 1
					e.Graphics.DrawRectangle(pn, New Rectangle(0, 0, w, h))
					Dim checkPoints(2) As Point
					' The points are fractions of the client size. For a 20 by 20 client (w = h =
					' 19), the tick runs through (2,8), (8,15) and (16,3).
					checkPoints(0) = New Point(2, (h * 0.4))
					checkPoints(1) = New Point((w * 0.4), h - 4)
					checkPoints(2) = New Point(w - 3, (h * 0.15))
					e.Graphics.DrawLines(pn, checkPoints)
				End Using
		End Select
	End Sub

End Class
