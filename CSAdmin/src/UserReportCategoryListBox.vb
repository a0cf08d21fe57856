Imports System.Data.SqlClient
Imports FenraLix

''' <summary>
''' Checklist of every report category, ticked for those a system user sees in the report list
''' (rptsp_GetUserReportCategories). UpdateVisibleCategories saves the ticked set.
''' </summary>
Friend Class UserReportCategoryListBox
    Inherits CheckedListBox

    Public Sub Open(userID As Integer)
        ' Rebuilt from nothing each time, so ticks left from the previous user are gone.
        Items.Clear()
        Using con As New SqlConnection(My.Settings.csConnectionString)
            Try
                ' Both readers share one connection. The first reader is disposed before the
                ' second command runs, since a connection normally allows only one open reader.
                con.Open()
                Using cmd As New SqlCommand("rptsp_GetReportCategories", con) With {.CommandType = CommandType.StoredProcedure}
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        While dr.Read
                            ' Every category starts unticked; the second query ticks the user's
                            ' own.
                            Items.Add(New ItemWithID(CInt(dr("id")), dr("desc").ToString), False)
                        End While
                    End Using
                End Using
                Using cmd As New SqlCommand("rptsp_GetUserReportCategories", con) With {.CommandType = CommandType.StoredProcedure}
                    cmd.Parameters.Add(New SqlParameter("@UserID", userID))
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        While dr.Read
                            Dim categoryID As Integer = CInt(dr("ID"))
                            ' A user category that is not in the full list is skipped.
                            Dim index As Integer = Items.Cast(Of ItemWithID)().ToList().FindIndex(Function(item) item.ID = categoryID)
                            If index >= 0 Then SetItemChecked(index, True)
                        End While
                    End Using
                End Using
            Catch ex As Exception
                ' After an error the list may be only partly filled or ticked.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the user's categories with the ticked ones.
    ''' </summary>
    Public Sub UpdateVisibleCategories(userID As Integer, connectionString As String)
        ' Uses the connection string passed in, not the one in the settings.
        Using con As New SqlConnection(connectionString)
            Try
                con.Open()
                ' Clearing first makes unticked categories drop out; each ticked one is then added
                ' back with its own call.
                Using cmd As New SqlCommand("rptsp_ClearUserReportCategories", con) With {.CommandType = CommandType.StoredProcedure}
                    cmd.Parameters.Add(New SqlParameter("@userID", userID))
                    cmd.ExecuteNonQuery()
                End Using
                ' The items are ItemWithID because Open added them that way. With nothing ticked,
                ' the user is left with no categories.
                For Each item As ItemWithID In CheckedItems
                    Using cmd As New SqlCommand("rptsp_AddUserReportCategory", con) With {.CommandType = CommandType.StoredProcedure}
                        cmd.Parameters.Add(New SqlParameter("@userID", userID))
                        cmd.Parameters.Add(New SqlParameter("@categoryID", CInt(item.ID)))
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End Using
    End Sub
End Class
