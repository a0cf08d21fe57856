Imports System.Data.SqlClient
Imports CSError

''' <summary>
''' A patient's data form, as the form lists delete it.
''' </summary>
Public Class PTForm

    Public Sub DeletePTForm(ByVal caseID As Integer, ByVal formID As Integer, ByVal connectionString As String)
        Try
            ' Both the connection and the command are disposed when the Using block ends, which
            ' also closes the connection after the stored procedure runs.
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_DeleteAPTForm", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
                cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Any failure, including a failed open, is shown and not rethrown, so the caller
            ' cannot tell whether the form was deleted.
            CSErrorHandler.Show(ex)
        End Try
    End Sub
End Class
