''' <summary>
''' Paints a standard button, then stretches the calendar image resource over the whole button,
''' disposing that image after each paint.
''' </summary>
Public Class ClendarButton
    Inherits System.Windows.Forms.Button

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Using calendarImage As System.Drawing.Image = My.Resources.calendar
            pevent.Graphics.DrawImage(calendarImage, _
                New Rectangle(0, 0, Width, Height))
        End Using
    End Sub

End Class
