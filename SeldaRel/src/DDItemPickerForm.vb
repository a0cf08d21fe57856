''' <summary>
''' Offers the data dictionary items a search found, one per row; OK (or a double-click) closes with
''' the chosen row's ID.
''' </summary>
Public Class DDItemPickerForm
    Inherits Form

    ''' <summary>
    ''' Read-only, single full-row selection makes CurrentRow the one chosen row, and with no
    ''' new-row placeholder every row is bound to a DataRowView, which the cast in OK_Button_Click
    ''' needs.
    ''' </summary>
    Private WithEvents grdItems As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
        .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Private WithEvents OK_Button As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    ''' <summary>
    ''' Cancel needs no handler: its DialogResult closes the modal form and SelectedID keeps
    ''' whatever value it had.
    ''' </summary>
    Private ReadOnly Cancel_Button As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Property DataSource As DataTable
    Public Property SelectedID As Integer

    Public Sub New()
        Text = "Select an item"
        Size = New Size(640, 400)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        buttons.Controls.Add(OK_Button)
        buttons.Controls.Add(Cancel_Button)
        ' The fill-docked grid is added before the bottom panel, so the panel takes its strip
        ' first and the grid fills what is left.
        Controls.Add(grdItems)
        Controls.Add(buttons)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' DataSource must be set before the form is shown; it must have an ID column convertible
        ' to Integer.
        grdItems.DataSource = DataSource
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If grdItems.CurrentRow Is Nothing Then Return
        ' Setting DialogResult closes the modal form with SelectedID already set.
        SelectedID = CInt(DirectCast(grdItems.CurrentRow.DataBoundItem, DataRowView)("ID"))
        DialogResult = DialogResult.OK
    End Sub

    Private Sub grdItems_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdItems.CellDoubleClick
        ' Header cells report row index -1, so double-clicking a header chooses nothing; a row
        ' double-click takes the same path as OK.
        If e.RowIndex >= 0 Then OK_Button.PerformClick()
    End Sub

End Class
