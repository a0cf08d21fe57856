Imports System.Data.SqlClient

''' <summary>
''' The data dictionary by database table: the tables (usp_GetDataTables) on the left, the items
''' stored in the selected one on the right (CategoryView.OpenTable).
''' </summary>
Public Class DataTableView
    Inherits UserControl

    ''' <summary>
    ''' Re-raised from the inner CategoryView so a host sees one event whichever item list was
    ''' double-clicked.
    ''' </summary>
    Public Event ItemDoubleClick As EventHandler(Of DDItemDoubleClickEventArgs)

    Private ReadOnly SplitContainer1 As New SplitContainer With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' IntegralHeight off lets the list fill its panel exactly instead of snapping to whole rows.
    ''' </summary>
    Private WithEvents lstTables As New ListBox With {.Name = "lstTables", .Dock = DockStyle.Fill, .IntegralHeight = False}
    Private WithEvents ctlCatView As New CategoryView With {.Name = "ctlCatView", .Dock = DockStyle.Fill}

    Public Sub New()
        SplitContainer1.Panel1.Controls.Add(lstTables)
        SplitContainer1.Panel2.Controls.Add(ctlCatView)
        Controls.Add(SplitContainer1)
    End Sub

    Public Property AllowCopy As Boolean
        Get
            Return ctlCatView.AllowCopy
        End Get
        Set(value As Boolean)
            ctlCatView.AllowCopy = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the tables again; the table that was selected stays selected.
    ''' </summary>
    Public Sub Open()
        ' The selection is saved before Clear, which drops it, so it can be restored by value
        ' after the reload.
        Dim selected As Object = lstTables.SelectedItem
        lstTables.Items.Clear()
        ' With no connection string the list stays empty and no query is tried.
        If g_connectionString.Length = 0 Then Return
        Dim cn As New SqlConnection(g_connectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetDataTables", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            Do While reader.Read
                ' Only the first column is used, as the table name shown and later passed to
                ' OpenTable.
                lstTables.Items.Add(reader(0).ToString)
            Loop
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
        ' Names are matched by string equality; if the table is no longer listed nothing is
        ' selected. A match raises SelectedIndexChanged, so the right pane reloads too.
        If selected IsNot Nothing Then lstTables.SelectedItem = selected
    End Sub

    Public Sub ToExcel()
        ctlCatView.ToExcel()
    End Sub

    Private Sub lstTables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTables.SelectedIndexChanged
        ' Guards the case where no table is selected, so OpenTable is never passed an empty
        ' selection.
        If lstTables.SelectedItem IsNot Nothing Then
            ctlCatView.OpenTable(lstTables.SelectedItem.ToString)
        End If
    End Sub

    Private Sub ctlCatView_ItemDoubleClick(sender As Object, e As DDItemDoubleClickEventArgs) Handles ctlCatView.ItemDoubleClick
        ' The sender becomes this control rather than the inner CategoryView; the event args pass
        ' through unchanged.
        RaiseEvent ItemDoubleClick(Me, e)
    End Sub

End Class
