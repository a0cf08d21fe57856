Public Class ClendarButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' The base paints first, so the calendar image covers the button face, stretched to its size.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        pevent.Graphics.DrawImage(My.Resources.calendar, _
            New Rectangle(0, 0, Width, Height))
    End Sub

End Class
