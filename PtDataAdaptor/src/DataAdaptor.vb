Imports System.Data.SqlClient
Imports CSError

''' <summary>
''' Patient form actions that need no loaded form: signing (locking) and withdrawing a signature,
''' renaming, and the default name of a new form. Errors are shown and give False or "".
''' </summary>
Public Class DataAdaptor

    ''' <summary>
    ''' Signs the form as the given user, which locks it.
    ''' </summary>
    Public Shared Function SigningForm(ByVal formID As Integer, ByVal userID As Integer, ByVal institutionID As Short, ByVal connectionString As String) As Boolean
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_SignPtForm", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", institutionID))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Withdraws the form's signature, which unlocks it; the reason is kept with the form.
    ''' </summary>
    Public Shared Function UnsigningForm(ByVal formID As Integer, ByVal reason As String, ByVal userID As Integer, ByVal institutionID As Short, ByVal connectionString As String) As Boolean
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_UnsignPtForm", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                cmd.Parameters.Add(New SqlParameter("@Reason", reason))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", institutionID))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            CSErrorHandler.Show(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the user may sign the form (column 0 of the first row).
    ''' </summary>
    Public Shared Function CanSigningForm(ByVal userID As Integer, ByVal institutionID As Short, ByVal formID As Integer, ByVal connectionString As String) As Boolean
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_CanSignPtForm", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", institutionID))
                cn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    Return reader.Read() AndAlso Not IsDBNull(reader(0)) AndAlso CBool(reader(0))
                End Using
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
            Return False
        End Try
    End Function

    Public Shared Sub RenamePtForm(ByVal formID As Integer, ByVal formName As String, ByVal connectionString As String)
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_RenamePtForm", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormID", formID))
                cmd.Parameters.Add(New SqlParameter("@FormName", formName))
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The name a new form of this type gets when the user gave none (column 0 of the first row).
    ''' </summary>
    Public Shared Function GetFormDefaultName(ByVal formTypeID As Short, ByVal connectionString As String) As String
        Try
            Using cn As New SqlConnection(connectionString), cmd As New SqlCommand("cssp_GetFormDefaultName", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@FormTypeID", formTypeID))
                cn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    If reader.Read() Then Return reader(0).ToString()
                End Using
            End Using
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return String.Empty
    End Function
End Class
