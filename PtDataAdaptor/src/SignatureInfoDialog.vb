''' <summary>
''' Shows who signed a record and when, and lets the signer ask to remove their signature. The
''' caller sets the four properties before showing the dialog. The load handler fills the labels and
''' reveals the unsign button only when the signature's user matches the current user. Cancel means
''' unsign was requested; every other close ends as OK.
''' </summary>
Public Class SignatureInfoDialog
    Public Property UserID As Integer
    Public Property SignatureUserID As Integer

    Public Property SignatureBy As String

    Public Property SignatureTime As String

    Private _unsignRequested As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub SignatureInfoDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.lblSignBy.Text = SignatureBy
        ' The stored text goes through VB's implicit string-to-date conversion, then both parts
        ' are shown in local time.
        Dim adate As DateTime = SignatureTime
        Me.lblSignatureDate.Text = "On " + adate.ToLocalTime.ToLongDateString() + " " + adate.ToLocalTime.ToLongTimeString

        If SignatureUserID = UserID Then
            btnUnsign.Visible = True
        End If

    End Sub


    Private Sub btnUnsign_Click(sender As Object, e As EventArgs) Handles btnUnsign.Click
        _unsignRequested = True
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SignatureInfoDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the title-bar close box, so only the unsign path leaves
        ' Cancel as the result.
        If Not _unsignRequested Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub SignatureInfoDialog_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim myP As Pen
        myP = Pens.Black

        ' Draws a separator 3 pixels above the date label, from the label's left edge to 12 pixels
        ' short of the form's width.
        e.Graphics.DrawLine(myP, lblSignatureDate.Left, lblSignatureDate.Top - 3, Width - 12, lblSignatureDate.Top - 3)

    End Sub
End Class
