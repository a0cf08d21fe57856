' A button that paints the calendar resource image stretched over its whole area after the default
' paint, so the image covers the normal face.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Imaging

Public Class ClendarButton
    Inherits Button

    Protected Overloads Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
        Using img As Image = My.Resources.calendar
            pevent.Graphics.DrawImage(img, New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
    End Sub
End Class
