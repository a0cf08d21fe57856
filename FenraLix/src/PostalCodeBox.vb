' A single-line text box that limits and checks postal codes according to a code type, and the
' Country property sets that type: Canadian names select the letter-digit postal format, US names
' select the numeric zip format, and any other name allows free entry. The key handler filters key
' presses as they are typed. OnValidating checks the whole value when focus leaves, cancels the
' move on a bad code and reformats a good postal code. Country and CodeType both go through
' SetPostalCodeType, which keeps the two in step and raises CountryChanged.
Imports System.ComponentModel

<System.ComponentModel.DefaultBindingProperty("Text")>
Partial Public Class PostalCodeBox
	Inherits System.Windows.Forms.TextBox

	''' <summary>
	''' Raised whenever the code type changes, or when the country name changes while the type is
	''' already Other.
	''' </summary>
	Public Event CountryChanged As EventHandler

	''' <summary>
	''' Only lowercase letters are listed, but the key handler lowercases each key before the
	''' lookup, so uppercase letters pass too.
	''' </summary>
	Private Const ALLOWED_CHARS As String = "0123456789 abcdefghijklmnopqrstuvwxyz"
	''' <summary>
	''' Seven characters hold a six-character postal code plus its separating space.
	''' </summary>
	Private Const MAX_LENGTH As Integer = 7
	Public Enum PostalCodeTypes
		PostalCode
		ZipCode
		Other
		Postal = PostalCode
		Zip = ZipCode
		Alphanumeric = Other
	End Enum

	Private _codeType As PostalCodeTypes = PostalCodeTypes.PostalCode
	Private _country As String = "Canada"

	Public Sub New()
		InitializeComponent()
		MyBase.MaxLength = MAX_LENGTH
		MyBase.Multiline = False
	End Sub

	<ComponentModel.Browsable(True), ComponentModel.DefaultValue(GetType(String), "Canada"), ComponentModel.Category("Data")>
	Property Country As String
		Get
			Return _country
		End Get
		Set(value As String)
			' Names are matched without regard to case, and any unrecognised name leaves the type
			' as Other.
			Dim postalType As PostalCodeTypes = PostalCodeTypes.Other
			Select Case value.ToLower
				Case "canada", "ca"
					postalType = PostalCodeTypes.PostalCode
				Case "us", "united states", "united states of america"
					postalType = PostalCodeTypes.ZipCode
			End Select
			If postalType = PostalCodeTypes.Other Then
				' This block raises the event only for a rename within Other. A switch into Other
				' is announced by SetPostalCodeType instead, so one assignment raises at most one
				' event.
				Dim changed As Boolean = _codeType = PostalCodeTypes.Other AndAlso _country <> value
				' The name is stored before SetPostalCodeType runs so that it survives the type
				' change. For example, with type PostalCode, setting Country to Mexico keeps
				' Mexico and raises one event.
				_country = value
				If changed Then RaiseEvent CountryChanged(Me, New System.EventArgs)
			End If
			SetPostalCodeType(postalType)
		End Set
	End Property

	Property CodeType As PostalCodeTypes
		Get
			Return _codeType
		End Get
		Set(value As PostalCodeTypes)
			SetPostalCodeType(value)
		End Set
	End Property

	Private Sub SetPostalCodeType(newType As PostalCodeTypes)
		If _codeType <> newType Then
			_codeType = newType
			If _codeType = PostalCodeTypes.PostalCode Then
				_country = "Canada"
			ElseIf _codeType = PostalCodeTypes.ZipCode Then
				_country = "US"
			ElseIf _country.ToLower = "canada" Or _country.ToLower = "us" Then
				_country = ""
			End If
			RaiseEvent CountryChanged(Me, New System.EventArgs)
		End If
	End Sub

	Protected Overrides Sub OnValidating(e As CancelEventArgs)
		MyBase.OnValidating(e)
		If _codeType = PostalCodeTypes.PostalCode Then
			' Spaces are stripped and letters uppercased, so a1b 2c3 and A1B2C3 are checked the
			' same way.
			Dim strCode As String = Text.ToUpper.Replace(" ", String.Empty)
			' An empty box is accepted without a message.
			If strCode.Length = 0 Then Return
			Dim validCode As Boolean = True
			If strCode.Length = 6 Then
				For index As Int16 = 0 To 5
					Dim str As String = strCode.Substring(index, 1)
					Select Case index
						' Positions 0, 2 and 4 must be letters, and positions 1, 3 and 5 must be
						' digits.
						Case 0, 2, 4
							If str < "A" Or str > "Z" Then
								validCode = False : Exit For
							End If
						Case Else
							If str < "0" Or str > "9" Then
								validCode = False : Exit For
							End If
					End Select
				Next
			Else
				validCode = False
			End If
			If Not validCode Then
				MsgBox("This is an invalid Postal code. Please check and enter again.", MsgBoxStyle.Exclamation, "Invalid Postal code")
				e.Cancel = True
			ElseIf strCode.Length > 0 Then
				' A valid code is rewritten as three characters, a space and three characters, so
				' a1b2c3 becomes A1B 2C3. Text is assigned only when it differs.
				strCode = strCode.Substring(0, 3) & " " & strCode.Substring(3, 3)
				If Text <> strCode Then Text = strCode
			End If
		ElseIf _codeType = PostalCodeTypes.ZipCode Then
			Dim strCode As String = Text.Trim
			' A zip code only has to be numeric; its length is not checked here.
			If strCode.Length > 0 AndAlso Not IsNumeric(strCode) Then
				MsgBox("Invalid zip code. Please check and enter again.", MsgBoxStyle.Exclamation, "Invalid zip code")
				e.Cancel = True
			End If
		End If
	End Sub

	Public Overrides Property Text As String
		Set(value As String)
			MyBase.Text = value
		End Set
		Get
			Return MyBase.Text
		End Get
	End Property
	<ComponentModel.Browsable(False)>
	Public Overrides Property MaxLength As Integer
		Set(value As Integer)
			' The requested value is ignored, so the limit stays at seven characters.
			MyBase.MaxLength = MAX_LENGTH
		End Set
		Get
			Return MyBase.MaxLength
		End Get
	End Property
	<ComponentModel.Browsable(False)>
	Public Overrides Property Multiline As Boolean
		Set(value As Boolean)
			' Multiline stays off whatever value is assigned.
			MyBase.Multiline = False
		End Set
		Get
			Return MyBase.Multiline
		End Get
	End Property

	Private Sub ucPostalCodeBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
		If _codeType = PostalCodeTypes.PostalCode Then
			' Backspace is always let through, and Escape clears the box in every mode.
			e.Handled = False
			If e.KeyChar = ChrW(Keys.Back) Then Return
			If e.KeyChar = ChrW(Keys.Escape) Then
				Text = String.Empty
			ElseIf ALLOWED_CHARS.IndexOf(e.KeyChar.ToString.ToLower) < 0 Then
				e.Handled = True
			End If
		ElseIf _codeType = PostalCodeTypes.ZipCode Then
			e.Handled = False
			If e.KeyChar = ChrW(Keys.Back) Then Return
			If e.KeyChar = ChrW(Keys.Escape) Then
				Text = String.Empty
			ElseIf "0123456789".IndexOf(e.KeyChar) < 0 Then
				e.Handled = True
			End If
		ElseIf e.KeyChar = ChrW(Keys.Escape) Then
			Text = String.Empty
		End If
	End Sub

End Class
