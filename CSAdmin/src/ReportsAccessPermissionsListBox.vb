' Lists every report user group as an unticked item, then loads or saves which groups a user
' belongs to through stored procedures. Open must load the items before the user's groups are
' ticked, because ticking works by matching items already in the list. UpdatePermissions saves by
' clearing the user's links and then adding one link per ticked item. All steps share the stored
' user ID. Database errors are shown in a message box rather than raised.
Imports System.Data.SqlClient

Public Class ReportsAccessPermissionsListBox
	Inherits CheckedListBox

#Region "Properties"
	Private _userID As Integer
	Property UserID() As Integer
		Set(ByVal value As Integer)
			_userID = value
		End Set
		Get
			Return (_userID)
		End Get
	End Property
#End Region

#Region "Methods"
	Public Sub Open(userID As Integer)
		_userID = userID
		PopulateUserGroups()
		' A user ID of zero or less loads the groups with none ticked.
		If _userID > 0 Then
			PopulateReportPermissionSetting()
		End If
	End Sub

	Private Sub PopulateUserGroups()
		' Clearing first stops repeated calls to Open from listing each group twice.
		If Me.Items.Count > 0 Then
			Me.Items.Clear()
		End If
		Dim con As New SqlConnection(My.Settings.csConnectionString)
		Try
			Dim cmd As New SqlCommand("rptsp_GetReportUserGroups", con)
			cmd.CommandType = CommandType.StoredProcedure
			con.Open()
			Dim dr As SqlDataReader = cmd.ExecuteReader
			While dr.Read
				Dim userGroupID As Integer = CInt(dr("userGroupID"))
				Dim DESC As String = dr("desc").ToString
				Dim itemWithID As New FenraLix.ItemWithID(userGroupID, DESC)
				Me.Items.Add(itemWithID, False)
			End While
			dr.Close()
			cmd.Dispose()
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		Finally
			If Not con Is Nothing Then
				If con.State = ConnectionState.Open Then
					con.Close()
				End If
			End If
		End Try
	End Sub

	Private Sub PopulateReportPermissionSetting()
		' On an empty list there is nothing to tick, so no query is run. Otherwise each group ID
		' returned for the user is matched against the loaded items.
		If Me.Items.Count > 0 Then
			Dim con As New SqlConnection(My.Settings.csConnectionString)
			Try
				Dim cmd As New SqlCommand("rptsp_GetReportUserGroupByUserID", con)
				cmd.CommandType = CommandType.StoredProcedure
				cmd.Parameters.Add(New SqlParameter("@userID", _userID))
				con.Open()
				Dim dr As SqlDataReader = cmd.ExecuteReader
				While dr.Read
					Dim userGroupID As Integer = CInt(dr("userGroupID"))
					CheckAUserGroupItem(userGroupID)
				End While
				dr.Close()
				cmd.Dispose()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical)
			Finally
				If Not con Is Nothing Then
					If con.State = ConnectionState.Open Then
						con.Close()
					End If
				End If
			End Try
		End If
	End Sub

	''' <summary>
	''' Ticks the first item whose ID equals groupID and ignores an ID that has no item. Every item
	''' must be a FenraLix.ItemWithID, or the cast throws.
	''' </summary>
	Private Sub CheckAUserGroupItem(groupID As Integer)
		If Me.Items.Count > 0 Then
			Dim i As Integer
			For i = 0 To Me.Items.Count - 1 Step 1
				If groupID = DirectCast(Me.Items.Item(i), FenraLix.ItemWithID).ID Then
					Me.SetItemChecked(i, True)
					Exit For
				End If
			Next
		End If
	End Sub

	Public Sub UpdatePermissions(userID As Integer, connectionString As String)
		' A user ID of zero or less saves nothing, and the stored groups stay as they were.
		If userID > 0 Then
			_userID = userID
			' All existing groups for the user are cleared before the ticked ones are added, so
			' the saved set matches the ticks. Adding first would let the clear remove the new
			' rows. If the clear fails, nothing is added over the old groups.
			If Not DeletePermissions() Then Return
			Dim i As Integer
			' Each ticked item is inserted on its own connection. If one insert fails, its message
			' is shown and the loop goes on to the next group.
			For i = 0 To Me.CheckedItems.Count - 1 Step 1
				Dim groupID As Integer = DirectCast(Me.CheckedItems.Item(i), FenraLix.ItemWithID).ID
				AddAPermission(groupID, connectionString)
			Next
		End If
	End Sub

	Private Sub AddAPermission(groupID As Integer, connectionString As String)
		Dim con As New SqlConnection(connectionString)
		Try
			Dim cmd As New SqlCommand("rptsp_AddUserIntoAUserGroup", con)
			cmd.CommandType = CommandType.StoredProcedure
			cmd.Parameters.Add(New SqlParameter("@userID", _userID))
			cmd.Parameters.Add(New SqlParameter("@userGroupID", groupID))
			con.Open()
			cmd.ExecuteNonQuery()
			cmd.Dispose()
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		Finally
			If Not con Is Nothing Then
				If con.State = ConnectionState.Open Then
					con.Close()
				End If
			End If
		End Try
	End Sub

	''' <summary>
	''' Returns False on any failure so the adds are skipped. The clear uses the settings connection
	''' string, not the one passed to UpdatePermissions.
	''' </summary>
	Private Function DeletePermissions() As Boolean
		Dim con As New SqlConnection(My.Settings.csConnectionString)
		Try
			Dim cmd As New SqlCommand("rptsp_ClearReportUserGroupForAUser", con)
			cmd.CommandType = CommandType.StoredProcedure
			cmd.Parameters.Add(New SqlParameter("@userID", _userID))
			con.Open()
			cmd.ExecuteNonQuery()
			cmd.Dispose()
			Return True
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
			Return False
		Finally
			If Not con Is Nothing Then
				If con.State = ConnectionState.Open Then
					con.Close()
				End If
			End If
		End Try
	End Function
#End Region
End Class
