Imports System.Data.SqlClient
Imports CSError

''' <summary>
''' A patient's case (study): add, delete, close and transfer it, and the lookups the case tree
''' needs. A case with status 9999 is closed. Errors are shown and give the failure value.
''' </summary>
Public Class PTCase

    ''' <summary>
    ''' Creates the case and returns its new ID, or -1 when it was not created.
    ''' </summary>
    Public Function AddNewCase(ByVal caseTypeID As Short, ByVal patientID As Integer, ByVal startDate As Date, ByVal institutionID As Short, ByVal connectionString As String) As Integer
        ' Any exception is shown and then falls through to the final return of -1.
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_AddAPTCase", cn)
                cmd.CommandType = CommandType.StoredProcedure
                ' Each SqlParameter takes its SQL type from the value's .NET type, so Short is
                ' sent as SmallInt and Date as DateTime.
                cmd.Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
                cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
                cmd.Parameters.Add(New SqlParameter("@StartDate", startDate))
                cmd.Parameters.Add(New SqlParameter("@InstitutionID", institutionID))
                ' Receives the new ID from the procedure; if the procedure leaves it unset, it
                ' stays DBNull and the method returns -1.
                Dim caseID As New SqlParameter("@CaseID", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
                cmd.Parameters.Add(caseID)
                cn.Open()
                cmd.ExecuteNonQuery()
                ' Read only after ExecuteNonQuery has returned. Returning inside the Using still
                ' disposes the command and the connection.
                If Not IsDBNull(caseID.Value) Then Return CInt(caseID.Value)
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return -1
    End Function

    Public Sub DeleteCase(ByVal caseID As Integer, ByVal connectionString As String)
        ' The Boolean from Execute is discarded, so a failure reaches only the user, through the
        ' error that is shown.
        Execute("cssp_DeleteAPTCase", caseID, connectionString)
    End Sub

    Public Shared Function CloseACase(ByVal caseID As Integer, ByVal connectionString As String) As Boolean
        ' True means only that the procedure ran without an exception; the affected row count is
        ' not checked.
        Return Execute("cssp_CloseAPTCase", caseID, connectionString)
    End Function

    ''' <summary>
    ''' Moves the case from one institution to another.
    ''' </summary>
    Public Shared Sub TransferACase(ByVal caseID As Integer, ByVal fromInstitutionID As Short, ByVal toInstitutionID As Short, ByVal connectionString As String)
        ' Returns nothing, so a caller cannot tell success from failure; an error is only shown to
        ' the user.
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_TransferAPTCase", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
                cmd.Parameters.Add(New SqlParameter("@FromInstitutionID", fromInstitutionID))
                cmd.Parameters.Add(New SqlParameter("@ToInstitutionID", toInstitutionID))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    Public Shared Function GetCaseTypeName(ByVal caseTypeID As Short, ByVal connectionString As String) As String
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_GetCaseTypeNameByID", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
                cn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' Read by the column name CaseTypeName, not by position. When there is no row
                    ' or an error occurs, the method returns an empty string.
                    If reader.Read() Then Return reader("CaseTypeName").ToString()
                End Using
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' How many of the patient's cases have this status (9999 = closed).
    ''' </summary>
    Public Shared Function GetCaseNumberByStatus(ByVal patientID As Integer, ByVal status As Integer, ByVal connectionString As String) As Integer
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_GetCaseNumberByStatus", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))
                cmd.Parameters.Add(New SqlParameter("@CaseStatus", status))
                cn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' The count comes from column 0 of the first row. No row, a DBNull value or an
                    ' error each give 0.
                    If reader.Read() AndAlso Not IsDBNull(reader(0)) Then Return CInt(reader(0))
                End Using
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return 0
    End Function

    Private Shared Function Execute(ByVal procedure As String, ByVal caseID As Integer, ByVal connectionString As String) As Boolean
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand(procedure, cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
            Return False
        End Try
    End Function
End Class
