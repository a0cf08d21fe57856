''' <summary>
''' Converts three valve checkboxes to and from a pipe-separated string such as "Aortic|Tricuspid",
''' and raises ValueChanged when a checkbox toggles outside the Values setter.
''' </summary>
Public Class VinVLocation

	Public Event ValueChanged As EventHandler

	''' <summary>
	''' True only while the Values setter runs, so the checkbox events it causes are not passed on.
	''' </summary>
	Private _init As Boolean

	Public Property Values As String
		Get
			' Order is always Aortic, Mitral, Tricuspid; nothing checked yields an empty string.
			Dim result = ""
			If AorticCheckBox.Checked Then
				result = AppendString(result, "Aortic")
			End If
			If MitralCheckBox.Checked Then
				result = AppendString(result, "Mitral")
			End If
			If TricuspidCheckBox.Checked Then
				result = AppendString(result, "Tricuspid")
			End If
			Return result
		End Get
		Set(ByVal value As String)
			_init = True
			' Clearing first leaves tokens absent from value unchecked; matching ignores case and
			' unknown tokens, so "MITRAL,aortic" checks two boxes.
			AorticCheckBox.Checked = False
			MitralCheckBox.Checked = False
			TricuspidCheckBox.Checked = False
			If Not String.IsNullOrEmpty(value) Then
				'Values may be stored in the database as Value1,Value2,..
				If value.IndexOf(",") >= 0 Then
					' Replace the "," with pipe and split the string.
					value = value.Replace(",", "|")
				End If
				Dim parts = value.Split("|"c)
				For Each v As String In parts
					Select Case v.ToLower()
						Case "aortic"
							AorticCheckBox.Checked = True
						Case "mitral"
							MitralCheckBox.Checked = True
						Case "tricuspid"
							TricuspidCheckBox.Checked = True
					End Select
				Next
			End If
			_init = False
		End Set
	End Property

	Private Function AppendString(ByVal oldValue As String, ByVal valueToAdd As String) As String
		If oldValue.Length = 0 Then
			Return valueToAdd
		Else
			Return String.Format("{0}|{1}", oldValue, valueToAdd)
		End If
	End Function

	''' <summary>
	''' Handles all three checkboxes.
	''' </summary>
	Private Sub AorticCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AorticCheckBox.CheckedChanged, MitralCheckBox.CheckedChanged, TricuspidCheckBox.CheckedChanged

		If Not _init Then
			RaiseEvent ValueChanged(Me, e)

		End If
	End Sub

End Class
