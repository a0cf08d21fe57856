''' <summary>
''' Picks the home institution among the institutions the user may access.
''' </summary>
Public Class ChangeHomeInstitutionDialog
    Inherits System.Windows.Forms.Form

    Private WithEvents lstInstitutions As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private WithEvents OK_Button As New Button With {.Text = "OK", .Dock = DockStyle.Right, .Enabled = False}
    Private WithEvents Cancel_Button As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Keys are the display names shown in the list and values are institution IDs, which are
    ''' narrowed to Short when OK is pressed.
    ''' </summary>
    Private _selectableInstitutions As Dictionary(Of String, Integer)

    Public Property HomeInstitutionID As Short
    Public Property SelectedInstitutionID As Short
    Public Property SelectedInstitutionName As String = String.Empty

    Public Property SelectableInstitutions As Dictionary(Of String, Integer)
        Get
            Return _selectableInstitutions
        End Get
        Set(value As Dictionary(Of String, Integer))
            _selectableInstitutions = value
            lstInstitutions.Items.Clear()
            ' Setting this replaces the list items with the dictionary keys, and Nothing leaves
            ' the list empty. The Load handler loops over this dictionary, so it must be set
            ' before the dialog is shown.
            If value IsNot Nothing Then lstInstitutions.Items.AddRange(value.Keys.ToArray())
        End Set
    End Property

    Public Sub New()
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30, .Padding = New Padding(4)}
        buttons.Controls.AddRange(New Control() {OK_Button, Cancel_Button})
        Me.Controls.AddRange(New Control() {lstInstitutions, buttons})
        Me.Text = "Switch Home Institution"
        Me.ClientSize = New Size(320, 240)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
    End Sub

    Private Sub ChangeHomeInstitutionDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each item In _selectableInstitutions
            ' This preselects the entry whose ID matches the current home institution. If several
            ' match, the last one stays selected, and if none match nothing is selected.
            If item.Value = HomeInstitutionID Then lstInstitutions.SelectedItem = item.Key
        Next
    End Sub

    Private Sub lstInstitutions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstInstitutions.SelectedIndexChanged
        ' OK is enabled only when an item is selected and its ID differs from the home
        ' institution. For example, with home ID 3, selecting the entry for ID 3 disables OK.
        OK_Button.Enabled = lstInstitutions.SelectedItem IsNot Nothing AndAlso
            _selectableInstitutions(lstInstitutions.SelectedItem.ToString()) <> HomeInstitutionID
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        SelectedInstitutionName = lstInstitutions.SelectedItem.ToString()
        ' CShort throws an overflow exception for a dictionary value outside -32768 to 32767.
        SelectedInstitutionID = CShort(_selectableInstitutions(SelectedInstitutionName))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
