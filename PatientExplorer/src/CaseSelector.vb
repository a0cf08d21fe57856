' Looks up the case types the current user may use and settles on one of them. If there are none,
' it shows a warning and gives -1. A single type is taken without asking. Several types open a
' dialog so the user can choose. The ID and name are kept in CaseTypeID and CaseTypeName, and
' SelectCaseType returns the ID. A database error is reported and then handled like an empty list.
Imports CSError
Imports System.Data.SqlClient
Imports FenraLix

Friend Class CaseSelector

	Public Sub New()

	End Sub

	Public Property CaseTypeID() As Short

	Public Property CaseTypeName() As String

	Public Function SelectCaseType() As Short

		Dim availTypes As New List(Of ItemWithID)

		' Check if we have permission.
		Dim connection = New SqlConnection(g_ConnectionString)
		Try
			' Query all of the available case types for the current user.
			Dim command As New SqlCommand("cssp_GetAvailableCaseTypes", connection) With {
				.CommandType = CommandType.StoredProcedure,
				.CommandTimeout = 0
			}
			command.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserID))
			connection.Open()
			Dim reader As SqlDataReader = command.ExecuteReader()
			While reader.Read
				availTypes.Add(New ItemWithID(reader.Item("CaseTypeID"), reader.Item("CaseTypeName").ToString()))
			End While
			reader.Close()
			command.Dispose()
		Catch ex As Exception
			' Warn the connection error to the database.
			CSErrorHandler.Show(ex)
		Finally
			If connection.State = ConnectionState.Open Then connection.Close()
		End Try

		If (availTypes.Count = 0) Then
			MsgBox("You have no permission to add a patient case. Please contact your system administrator.", MsgBoxStyle.Exclamation)
			CaseTypeID = -1
			CaseTypeName = String.Empty
		ElseIf (availTypes.Count = 1) Then
			CaseTypeID = availTypes(0).ID
			CaseTypeName = availTypes(0).Name
		Else
			ManualSelectCaseType(availTypes)
		End If

		' The result is -1 when no type is available or the dialog is cancelled, so callers can
		' test for that value.
		Return CaseTypeID

	End Function

	Private Sub ManualSelectCaseType(selectableList As List(Of ItemWithID))
		' The properties are reset first, so cancelling gives -1 even if an earlier call had
		' stored a type.
		CaseTypeID = -1
		CaseTypeName = String.Empty
		Dim dlg As New CaseTypeDialog() With {
			.SelectableList = selectableList
		}
		If dlg.ShowDialog() = DialogResult.OK Then
			CaseTypeID = dlg.SelectedCaseType
			CaseTypeName = dlg.SelectedCaseName
		End If
		dlg.Dispose()

	End Sub

End Class
