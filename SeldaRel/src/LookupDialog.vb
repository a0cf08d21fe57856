Imports System.Data.SqlClient

''' <summary>
''' Edits the lookup values of one data dictionary item in a grid. OK replaces the item's stored
''' lookups (usp_DeleteDDItemLookups, then usp_AddDDItemLookup for each row with a value or a
''' description) and closes with DialogResult.OK.
''' </summary>
Public Class LookupDialog
    Inherits Form

    ''' <summary>
    ''' Owned by this dialog: filled on load, edited through the grid and saved on OK.
    ''' </summary>
    Private ReadOnly _ds As New DDlookupDataSet()
    Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill}
    Private WithEvents OK_Button As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private ReadOnly _cancelButton As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Property ItemID As Integer

    Public Sub New()
        Text = "Lookup Values"
        Size = New Size(520, 360)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        buttons.Controls.Add(OK_Button)
        buttons.Controls.Add(_cancelButton)
        Controls.Add(_grid)
        Controls.Add(buttons)
        AcceptButton = OK_Button
        CancelButton = _cancelButton
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' With no item ID or no connection string nothing is loaded, and the grid still opens
        ' empty for new rows.
        If ItemID > 0 AndAlso g_connectionString.Length > 0 Then
            Try
                ' The connection is not opened here; Fill's data adapter opens and closes it.
                Dim adapt As New DDlookupDataSetTableAdapters.DDLookupsTableAdapter With {.Connection = New SqlConnection(g_connectionString)}
                adapt.Fill(_ds.DDLookups, ItemID)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
        ' Bound whether or not the fill succeeded, so a failed load still shows an empty editable
        ' grid.
        _grid.DataSource = _ds.DDLookups
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Commits the cell being edited, so its value reaches the row before the rows are read.
        _grid.EndEdit()
        Dim cn As New SqlConnection(g_connectionString)
        Try
            cn.Open()
            ' All stored lookups for the item are deleted and the grid rows inserted again, so the
            ' saved set replaces the old one instead of merging into it.
            Dim del As New SqlCommand("usp_DeleteDDItemLookups", cn) With {.CommandType = CommandType.StoredProcedure}
            del.Parameters.Add(New SqlParameter("@ItemID", ItemID))
            del.ExecuteNonQuery()
            Dim order As Short = 0
            For Each r As DDlookupDataSet.DDLookupsRow In _ds.DDLookups.Rows
                ' A deleted row's values cannot be read, so it is skipped before anything else is
                ' done with it.
                If r.RowState = DataRowState.Deleted Then Continue For
                order += 1S
                ' The position counter has already counted this blank row, so gaps remain: rows A,
                ' blank, C with SortOrder 0 are saved with orders 1 and 3.
                If r.ItemValue.Length = 0 And r.Desc.Length = 0 Then Continue For
                Dim cmd As New SqlCommand("usp_AddDDItemLookup", cn) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.Add(New SqlParameter("@ItemID", ItemID))
                cmd.Parameters.Add(New SqlParameter("@ItemValue", r.ItemValue))
                cmd.Parameters.Add(New SqlParameter("@Desc", r.Desc))
                cmd.Parameters.Add(New SqlParameter("@ICD10", r.ICD10))
                ' A positive SortOrder typed by the user wins; a row with SortOrder 5 in second
                ' place is saved as 5, while one with 0 is saved as 2.
                cmd.Parameters.Add(New SqlParameter("@SortOrder", If(r.SortOrder > 0, r.SortOrder, order)))
                cmd.ExecuteNonQuery()
            Next
            ' Set only after every insert succeeds; on an error the message is shown and the
            ' dialog stays open.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

End Class
