Imports System.Data.SqlClient
Imports CSError

''' <summary>
''' Named lists of values that data form fields offer (combo items, prompted text).
''' </summary>
Public Class FormResource

    ''' <summary>
    ''' The values of the named resource, column 0 of each row, in the order given.
    ''' </summary>
    Public Shared Function GetResource(ByVal resourceName As String, ByVal connectionString As String) As List(Of String)
        Dim values As New List(Of String)
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("usp_GetFormResource", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@ResourceName", resourceName))
                cn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        values.Add(reader(0).ToString())
                    End While
                End Using
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return values
    End Function
End Class
