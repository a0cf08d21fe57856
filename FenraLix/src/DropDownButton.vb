Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The small flat button of the OptionBox that opens its list. It draws a down arrow in ForeColor
''' instead of text.
''' </summary>
Public Class DropDownButton
    Inherits Button

    Public Sub New()
        MyBase.New()
        FlatStyle = FlatStyle.Flat
        TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
        ' A triangle half the button wide, centred.
        Dim w As Integer = Math.Max(3, Width \ 2)
        Dim h As Integer = Math.Max(2, w \ 2)
        Dim x As Integer = (Width - w) \ 2
        Dim y As Integer = (Height - h) \ 2
        Using br As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
            pevent.Graphics.FillPolygon(br, New Point() {New Point(x, y), New Point(x + w, y), New Point(x + w \ 2, y + h)})
        End Using
    End Sub
End Class
