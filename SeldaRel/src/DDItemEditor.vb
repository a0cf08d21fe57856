Imports System.Data.SqlClient

''' <summary>
''' Edits the data dictionary definition of one code in a DDItemView. The code's item ID comes
''' from usp_GetDDItemIDByCCode (first column of the first row).
''' </summary>
Public Class DDItemEditor
    Inherits Form

    Private ReadOnly _view As New DDItemView With {.Dock = DockStyle.Fill}

    Public Property ConnectionString As String = String.Empty
    Public Property Code As String = String.Empty

    Public Sub New()
        Text = "Edit Definition"
        Size = New Size(720, 640)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(_view)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        g_connectionString = ConnectionString
        Text = String.Format("Edit Definition - {0}", Code)
        Dim cn As New SqlConnection(ConnectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetDDItemIDByCCode", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlParameter("@CCode", Code))
            cn.Open()
            Dim id As Object = cmd.ExecuteScalar()
            cn.Close()
            If id IsNot Nothing AndAlso Not IsDBNull(id) Then _view.Open(CInt(id))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

End Class
