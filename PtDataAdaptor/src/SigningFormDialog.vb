' Shows a user's name beside today's date and returns OK or Cancel as the dialog result; Load
' copies UserName into its label once, so callers set UserName before showing the dialog.
Imports System.Drawing

Public Class SigningFormDialog
    Private _UserName As String
    Property UserName As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SigningFormDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblName.Text = Me.UserName
        lblDate.Text = Date.Today.ToLongDateString
    End Sub

    Private Sub SigningFormDialog_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim pen As Pen = Pens.Black
        ' The rule runs three pixels above the date label, from its left edge to Label1's right
        ' edge, and is redrawn on each paint.
        e.Graphics.DrawLine(pen, Me.lblDate.Left, Me.lblDate.Top - 3, Me.Label1.Left + Me.Label1.Width, Me.lblDate.Top - 3)

    End Sub
End Class
