' Dialog that shows a patient's details and the case's current type and institution, and lets the
' user pick another active institution to move the case to. The caller sets PatientInfo (XML text)
' and CaseNode before showing it. On load, the form fills the labels, lists the institutions and
' keeps OK disabled until a choice is made. The chosen institution ID is left in TransferTo for
' the caller to read after DialogResult.OK.
Imports System.Data.SqlClient
Imports FenraLix

Public Class TransferCaseDialog
	Public Property PatientInfo As String
	Public Property CaseNode As StudyNode
	Public Property TransferTo As Integer
	''' <summary>
	''' True only while Load runs, so selection-change handlers fired while controls are filled
	''' neither enable OK nor set TransferTo.
	''' </summary>
	Private _init As Boolean

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub
	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles tbnCancel.Click
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub TransferCaseDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		_init = True

		' Parse out the PatientInfo for displaying.
		Dim ptdg As New DalviZo.PatientInfoDataGroup()
		ptdg.LoadXML(Me.PatientInfo)

		' Display patient info label
		patientNameLabel.Text = String.Format("{0}, {1} {2}", ptdg.LastName, ptdg.FirstName, ptdg.MiddleName).Trim()
		DOBLabel.Text = ptdg.BirthDate
		SexLabel.Text = ptdg.Sex
		PHNLabel.Text = ptdg.Identifier

		PopulateCaseType()
		InitInstitutionComboBox()
		btnOK.Enabled = False

		_init = False
	End Sub

	Private Sub PopulateCaseType()
		Dim connection = New SqlConnection(g_ConnectionString)
		Try
			' Query the name of the case's type.
			Dim command As New SqlCommand("cssp_GetCaseTypeNameByID", connection) With {
					.CommandType = CommandType.StoredProcedure
			}
			command.Parameters.Add(New SqlParameter("@CaseTypeID", CaseNode.CaseTypeID))
			connection.Open()
			Dim reader As SqlDataReader = command.ExecuteReader()
			If reader.Read Then
				CaseTypeLabel.Text = reader.Item("CaseTypeName").ToString()
			Else
				' This label is also shown when the type ID has no matching row.
				CaseTypeLabel.Text = "Unkonwn"
			End If
			reader.Close()
			command.Dispose()
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		Finally
			If (connection IsNot Nothing) AndAlso (connection.State = ConnectionState.Open) Then
				connection.Close()
			End If
		End Try
	End Sub

	Private Sub InitInstitutionComboBox()

		If cboTransferTo.Items.Count > 0 Then
			cboTransferTo.Items.Clear()
		End If

		Dim connection = New SqlConnection(g_ConnectionString)
		Try
			' Query all of the active institutions.
			Dim command As New SqlCommand("usp_GetActiveInstitutions", connection) With {
				.CommandType = CommandType.StoredProcedure
			}
			connection.Open()
			Dim reader As SqlDataReader = command.ExecuteReader()
			While reader.Read
				' The case's current institution goes to the label and is left out of the combo
				' box, so it cannot be chosen as the target.
				If reader.Item("ID") = Me.CaseNode.InstitutionID Then
					InstitutionNameLabel.Text = reader.Item("Name")
				Else
					cboTransferTo.Items.Add(New ItemWithID(reader.Item("ID"), reader.Item("Name")))
				End If
			End While
			reader.Close()
			command.Dispose()
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		Finally
			If (connection IsNot Nothing) AndAlso (connection.State = ConnectionState.Open) Then
				connection.Close()
			End If
		End Try
	End Sub

	Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs)
		If _init Then Return
		btnOK.Enabled = True
		' Val gives 0 for a Tag that is not numeric, and that 0 then becomes TransferTo.
		TransferTo = Val(CType(sender, RadioButton).Tag)
	End Sub

	Private Sub cboTransferTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTransferTo.SelectedIndexChanged
		If _init Then Return
		' A cleared selection leaves TransferTo and the OK button as they were.
		If cboTransferTo.SelectedItem Is Nothing Then Return
		btnOK.Enabled = True
		TransferTo = CType(cboTransferTo.SelectedItem, ItemWithID).ID
	End Sub
End Class
