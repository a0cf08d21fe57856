Imports System.Data.SqlClient
''' <summary>
''' Shows where Code is used: when the form loads, it runs the usage procedure with Code and binds
''' the first result set to the grid, so set Code before showing the form.
''' </summary>
Public Class CodeUsageForm
    Public Property Code As String
    Private Sub CodeUsageForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cn As New SqlConnection(g_connectionString)

        Try
            Dim cmd As New SqlCommand("usp_GetCodeUsage", cn)
            cmd.CommandType = CommandType.StoredProcedure

            With cmd
                .Parameters.Add(New SqlParameter("@Code", Code))
                cn.Open()
                Dim dataAdapter As New SqlDataAdapter(cmd)
                Dim ds As New DataSet
                dataAdapter.Fill(ds)
                ' If no result set comes back, Tables(0) throws, the error is shown, and the grid
                ' stays empty.
                Me.DataGridView1.DataSource = ds.Tables(0)

            End With
        Catch ex As Exception
            ' Any exception, including a failed connection, is shown here and the grid is not
            ' rebound.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' This runs even when Open never succeeded.
            cn.Close()

        End Try
    End Sub
End Class
