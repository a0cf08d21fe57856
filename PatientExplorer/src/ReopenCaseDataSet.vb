Imports System.Data.SqlClient

''' <summary>
''' Reopens a closed case: cssp_ReopenCase sets the case status to 8888 (Re-open) and keeps the
''' comment with the user who reopened it. Errors are left to the caller.
''' </summary>
Friend Class ReopenCaseDataSet
    Inherits DataSet

    Public Sub Reopen(ByVal caseID As Integer, ByVal institutionID As Short, ByVal userID As Integer, ByVal userName As String,
                      ByVal comments As String, ByVal connectionString As String)
        Using cn As New SqlConnection(connectionString)
            Using cmd As New SqlCommand("cssp_ReopenCase", cn) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.Add("@CaseID", SqlDbType.Int).Value = caseID
                cmd.Parameters.Add("@InstitutionID", SqlDbType.SmallInt).Value = institutionID
                cmd.Parameters.Add("@CurrentUserID", SqlDbType.Int).Value = userID
                cmd.Parameters.Add("@UserName", SqlDbType.NVarChar, 100).Value = userName
                cmd.Parameters.Add("@Comments", SqlDbType.NVarChar, -1).Value = comments
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class
