''' <summary>
''' Shows the program's name, version, copyright and description from its assembly information.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim info = My.Application.Info
        Dim text As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12),
            .Text = String.Format("{0}{4}Version {1}{4}{2}{4}{4}{3}", info.ProductName, info.Version, info.Copyright, info.Description, vbCrLf)}
        Dim okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        Me.Controls.AddRange(New Control() {text, okButton})
        Me.Text = "About " & info.Title
        Me.ClientSize = New Size(360, 200)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        ' Enter presses OK, whose DialogResult of OK closes a modal dialog without a click
        ' handler.
        Me.AcceptButton = okButton
    End Sub
End Class
