' Edits a time string in a dialog: Load shows a parseable SelectedTime, Validating rejects bad
' text, and Validated stores the accepted text into SelectedTime.
Imports System.Text.RegularExpressions
Imports System.ComponentModel

Public Class TimePickerDialog
	Public Property SelectedTime As String = String.Empty
	Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
		' Stops closing the form from running txtTime_Validating, so Cancel still works while the
		' text is invalid.
		Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub TimePickerDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		' Otherwise clicking Cancel would first validate txtTime.
		btnCancel.CausesValidation = False
		If IsTime(Me.SelectedTime) Then
			txtTime.Text = Me.SelectedTime
		End If
	End Sub


	Private Sub txtTime_Validating(sender As Object, e As CancelEventArgs) Handles txtTime.Validating
		If Not IsTime(txtTime.Text) Then
			MsgBox("Invalid time.", MsgBoxStyle.Critical)
			' Keeps focus in txtTime until the text passes.
			e.Cancel = True
		End If
	End Sub

	Private Sub txtTime_Validated(sender As Object, e As EventArgs) Handles txtTime.Validated
		Me.SelectedTime = txtTime.Text
	End Sub

	Private Function IsTime(ByVal strValue As String) As Boolean
		If String.IsNullOrEmpty(strValue) Then
			Return False
		Else
			' Accepts s, m:s or h:m:s, with hours 0-23 and the others 0-59; "7:5" matches as 7
			' minutes 5 seconds.
			Dim timeRegex As New Regex("^(?:(?:([01]?\d|2[0-3]):)?([0-5]?\d):)?([0-5]?\d)$")
			Return timeRegex.IsMatch(strValue)
		End If
	End Function
End Class
