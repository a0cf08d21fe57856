' Builds a vertical stack of CasePermissionItem controls, one per case type, each showing the
' user's stored access level. Open clears any earlier rows, reads the case types and adds one
' control per row. For each row, GetPermission then fetches the level through a separate query.
' Save writes back only the rows whose IsValueChanged flag is set. _userID is shared by all three,
' and Save overwrites it with its argument.
Imports System.Data.SqlClient
Friend Class PermissionView

    Private _userID As Int32
    Private _xmlData As String = ""

    ''' <summary>
    ''' Open view with user case type access permissions
    ''' </summary>
    Public Sub Open(ByVal userID As Int32)

        ' Top of the next row in pixels; each row adds its height plus 4, so rows 30 pixels high
        ' sit at 3, 37 and 71.
        Dim itemY As Int32 = 3

        _userID = userID

        ' initialize Case Types
        Me.SuspendLayout()

        ' Removes and disposes the previous rows so reopening does not stack them.
        Clear()

        Dim conn As New SqlConnection(My.Settings.csConnectionString)
        Dim ctl As CasePermissionItem

        Try
            Dim cmd As New SqlCommand("cssp_GetCaseTypes", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
            End With
            conn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            Do While dr.Read
                ' The Value assignment below clears IsValueChanged, so freshly loaded rows are not
                ' saved unless the user changes them.
                ctl = New CasePermissionItem
                With ctl
                    .Caption = dr("ShortName").ToString
                    .CaseType = dr("CaseTypeID")
                    .Location = New Point(3, itemY)
                    ' Uses the count before Add, so the first row is ctlItem1 with TabIndex 1.
                    .Name = String.Format("ctlItem{0}", Me.Controls.Count + 1)
                    .TabIndex = Me.Controls.Count + 1
                End With
                Me.Controls.Add(ctl)
                ' the following statement has to be after adding control to a container
                ctl.Value = GetPermission(ctl.CaseType)
                itemY += (ctl.Height + 4)
            Loop
            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            ' In Finally so layout resumes even after an error; False skips forcing an immediate
            ' layout pass.
            Me.ResumeLayout(False)
        End Try

    End Sub
    
    ''' <summary>
    ''' Returns the first column of the first row. With no row, a failure or a DBNull that fails the
    ''' cast, it returns 0, which the item shows as No Access.
    ''' </summary>
    Private Function GetPermission(ByVal caseTypeID As Int16) As Int16
        Dim permission As Int16
        Dim conn As New SqlConnection(My.Settings.csConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_GetUserCasePermission", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@UserID", _userID))
                .Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
            End With
            conn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read Then
                permission = dr(0)
            End If
            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
        Return permission
    End Function

    ''' <summary>
    ''' Save changed permissions
    ''' </summary>
    Public Sub Save(ByVal userID As Int32, ByVal connectionString As String)
        _userID = userID
        Dim itm As CasePermissionItem
        For i As Int32 = 0 To Me.Controls.Count - 1
            ' Implicit cast that assumes every child is a CasePermissionItem; any other control
            ' throws here.
            itm = Me.Controls(i)
            If itm.IsValueChanged Then
                ' Uses the connection string passed in rather than the settings. IsValueChanged is
                ' not reset after saving, so a second Save writes these rows again.
                UpdateCasePermission(itm.CaseType, itm.Value, connectionString)
            End If
        Next ' case type
    End Sub
    Private Sub UpdateCasePermission(ByVal caseTypeID As Int16, ByVal permission As Int16, ByVal connectionString As String)
        Dim conn As New SqlConnection(connectionString)
        Try
            Dim cmd As New SqlCommand("cssp_AddUpdateUserCasePermission", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@UserID", _userID))
                .Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
                .Parameters.Add(New SqlParameter("@AccessPermission", permission))
                ' The acting user and their home institution come from application settings.
                .Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
                .Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
            End With
            conn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
    End Sub

    Private Sub Clear()
        ' Iterates backwards because each removal shifts the indices of later controls.
        For i As Int32 = Me.Controls.Count - 1 To 0 Step -1
            Dim ctl As Control = Me.Controls.Item(i)
            Me.Controls.Remove(ctl)
            ctl.Dispose()
        Next
    End Sub

End Class
