Imports System.Data.SqlClient
Imports CSError
Imports FenraLix

''' <summary>
''' The person group types (ID, Name) that ToolsList offers under "Add to group" and ToolsPanel
''' lists as group views. Reads My.Settings.csConnectionString, so the settings must be set first.
''' </summary>
Friend Class PersonGroupTypes

    Public Function GetPersonGroupTypes() As List(Of ItemWithID)
        Dim items As New List(Of ItemWithID)
        Using conn As New SqlConnection(My.Settings.csConnectionString)
            Try
                Using cmd As New SqlCommand("cssp_GetPersonGroupTypes", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    conn.Open()
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()
                            items.Add(New ItemWithID(CInt(rdr("ID")), rdr("Name").ToString()))
                        End While
                    End Using
                End Using
            Catch ex As Exception
                CSErrorHandler.Show(ex)
            End Try
        End Using
        Return items
    End Function
End Class
