Imports System.Data.SqlClient

''' <summary>
''' Picks a data dictionary category and offers its next free code: the category's abbreviation
''' followed by its next number (usp_GetDDCategories: CategoryID, Desc, CatAbbrev, NextID).
''' </summary>
Public Class NewCodeDialog
    Inherits Form

    Private ReadOnly _categories As New DataTable()
    ''' <summary>
    ''' Docking starts with the last control added, so the button panel takes the bottom edge, the
    ''' combo takes the top edge, and the label sits just under the combo.
    ''' </summary>
    Private WithEvents cboCategory As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly lblCode As New Label With {.Dock = DockStyle.Top, .Height = 30, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly OK_Button As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly Cancel_Button As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public ReadOnly Property CategoryID As Integer
        Get
            ' Returns 0 when nothing is selected, for example when the category query failed and
            ' the list is empty.
            Return If(cboCategory.SelectedValue Is Nothing, 0, CInt(cboCategory.SelectedValue))
        End Get
    End Property

    Public ReadOnly Property NextCode As String
        Get
            ' The code is read from the label, so it is empty whenever no category row is
            ' selected.
            Return lblCode.Text
        End Get
    End Property

    Public Sub New()
        Text = "New Code"
        Size = New Size(320, 140)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        buttons.Controls.Add(OK_Button)
        buttons.Controls.Add(Cancel_Button)
        Controls.Add(lblCode)
        Controls.Add(cboCategory)
        Controls.Add(buttons)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Try
            ' The adapter's Fill opens the closed connection itself and closes it again
            ' afterwards.
            Dim cmd As New SqlCommand("usp_GetDDCategories", New SqlConnection(g_connectionString)) With {.CommandType = CommandType.StoredProcedure}
            Using adapter As New SqlDataAdapter(cmd)
                adapter.Fill(_categories)
            End Using
        Catch ex As Exception
            ' A failed query only shows the message. The dialog still opens, with an empty list
            ' and OK disabled.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' The member names are set before DataSource so the binding uses them at once. Binding
        ' selects the first row, which runs the handler below and fills in the code.
        cboCategory.DisplayMember = "Desc"
        cboCategory.ValueMember = "CategoryID"
        cboCategory.DataSource = _categories
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
        Dim row As DataRowView = TryCast(cboCategory.SelectedItem, DataRowView)
        If row IsNot Nothing Then
            ' For CatAbbrev "AE" and NextID 12 the code is "AE12". A DBNull in both columns
            ' formats as an empty string, which disables OK.
            lblCode.Text = String.Format("{0}{1}", row("CatAbbrev"), row("NextID"))
        Else
            lblCode.Text = String.Empty
        End If
        OK_Button.Enabled = lblCode.Text.Length > 0
    End Sub

End Class
