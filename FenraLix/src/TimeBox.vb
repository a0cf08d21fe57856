' A centered text box for times written as HH:MM, built on PromptedTextBox with that pattern as
' its prompt. GetInputTime strips spaces from the typed text, and GetTime parses the result into a
' zero-padded 24-hour time or an empty string. Validating rejects non-empty input that does not
' parse. Validated then writes the input back through Text, which stores the normalized form.
Imports System.ComponentModel

Partial Public Class TimeBox
	Inherits PromptedTextBox

	Public Sub New()
		InitializeComponent()
		TextAlign = HorizontalAlignment.Center
		PromptText = "HH:MM"
	End Sub

	Public Overrides Property Text As String
		Get
			' Reading Text gives the normalized time, or an empty string when the box holds
			' something that does not parse.
			Dim retVal As String = String.Empty
			Dim curValue As String = GetInputTime()
			If curValue.Length > 0 Then retVal = GetTime(curValue)
			Return retVal
		End Get
		Set(value As String)
			If value.Length = 0 Then
				MyBase.Text = String.Empty
			Else
				' A value that does not parse is stored as empty.
				MyBase.Text = GetTime(value)
			End If
			Invalidate()
		End Set
	End Property

	Private Function GetInputTime() As String
		Dim curText As String = MyBase.Text.Trim
		If curText.Length > 0 Then curText = curText.Replace(" ", "")
		Return curText
	End Function

	Private Function GetTime(value As String) As String
		Dim retVal As String = String.Empty
		' The colon must come after at least one character, so :30 is rejected. Only the first two
		' parts of the split are read.
		If value.Length > 0 AndAlso value.IndexOf(":") > 0 Then
			Dim timeParts() As String = value.Split({":"c})
			' Starting at -1 makes a non-numeric part fail the range check.
			Dim nHour As Int16 = -1
			Dim nMinute As Int16 = -1
			If IsNumeric(timeParts(0)) Then nHour = Val(timeParts(0))
			If IsNumeric(timeParts(1)) Then nMinute = Val(timeParts(1))
			' For example, 9:5 becomes 09:05, while 24:00 gives an empty string.
			If (nHour >= 0 And nHour <= 23) AndAlso (nMinute >= 0 And nMinute <= 59) Then retVal = String.Format("{0}:{1}", nHour.ToString("00"), nMinute.ToString("00"))
		End If
		Return retVal
	End Function

	Private Sub TimeBox_Validated(sender As Object, e As EventArgs) Handles Me.Validated
		Dim curValue As String = GetInputTime()
		' Assigning through Text normalizes the input, so 7 :30 becomes 07:30.
		If curValue.Length > 0 Then Text = curValue
	End Sub

	Private Sub TimeBox_Validating(sender As Object, e As CancelEventArgs) Handles Me.Validating
		Dim curValue As String = GetInputTime()
		If curValue.Length > 0 AndAlso GetTime(curValue).Length = 0 Then
			MsgBox("Invalid time. Please enter date in ""HH:MM"" format.", MsgBoxStyle.Critical)
			e.Cancel = True
		End If
	End Sub

End Class
