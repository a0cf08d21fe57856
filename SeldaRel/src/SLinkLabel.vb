' Shows an underlined, blue caption as a link and wraps a single SfLabel that is drawn only in
' editing mode. Parse reads a "url" from attributes and from child elements, then copies the text
' and colours into the inner label. Draw lays the label out once, and ChangeCaption clears
' LayoutComplete so the next Draw measures it again. Clone builds a fresh inner label so the copy
' and the source never share one.
Imports System
Imports System.Drawing
Imports System.Xml

Public Class SLinkLabel
	Inherits PageElement
	Private _label As SfLabel

	Public Sub New(ByVal baseFont As Font, styles As Styles, category As String)
		MyBase.New(baseFont, styles, category)
		_label = New SfLabel() With {
		.Font = TextFont()
	}
		' This default only reaches the label when Parse copies ForeColor into it after the base
		' parse.
		ForeColor = Color.Blue
		LinkURL = String.Empty
	End Sub
	Public Overrides Function UpperLeftCorner() As Point
		Return ZoomLocation
	End Function

	Public Overrides Property Value() As String
		Get
			Return ""
		End Get
		Set
		End Set
	End Property
	Private _LinkURL As String
	Public Property LinkURL() As String
		Get
			Return _LinkURL
		End Get
		Set
			_LinkURL = value
		End Set
	End Property
	Public Overrides Sub Parse(ByVal xNode As XmlNode)
		MyBase.Parse(xNode)
		For Each xAtr As XmlAttribute In xNode.Attributes
			' The name is lowercased so "URL", "Url" and "url" all match.
			Dim name As String = xAtr.Name.ToLower
			Select Case name
				Case "url"
					LinkURL = xAtr.Value
			End Select
		Next
		' Child elements are read after attributes, so a <url> element overrides a url attribute.
		For Each xItem As XmlNode In xNode.ChildNodes
			If xItem.NodeType <> XmlNodeType.Element Then Continue For
			Dim value As String = xItem.InnerText, name As String = xItem.Name.ToLower
			Select Case name
				Case "url"
					LinkURL = value
			End Select
		Next
		' The values are copied only after MyBase.Parse, so the label gets the parsed text and
		' colours.
		_label.Text = Text
		_label.BackColor = BackColor
		_label.ForeColor = ForeColor
		MyBase.PostParse()
	End Sub

	Private Sub ParseAttribute(name As String, value As String)
		Select Case name.ToLower()
			Case ""
		End Select
	End Sub

	Public Overrides Sub Draw(canvas As Graphics, drawMode As DrawModes)
		' In any other draw mode the link draws nothing.
		If drawMode <> DrawModes.Editing Then Return
		If Text.Length = 0 Then Return
		If LayoutComplete = False Then
			_label.Location = ZoomLocation
			' Each call to TextFont makes a new Font, so the replaced one is disposed unless it is
			' the very same object.
			Dim oldFont As Font = _label.Font
			_label.Font = TextFont()
			If oldFont IsNot Nothing AndAlso oldFont IsNot _label.Font Then oldFont.Dispose()
			_label.AutoSize = True
			_label.PerformLayout(canvas, drawMode)
			LayoutComplete = True
		End If
		_label.Draw(canvas, drawMode)

	End Sub

	Private Function TextFont() As Font
		' The underline is added to the zoomed style, so Bold becomes Bold|Underline.
		Dim style As FontStyle = ZoomFont.Style Or FontStyle.Underline
		Return New Font(ZoomFont.Name, ZoomFont.Size, style)
	End Function

	Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
		Return _label.HitTest(location)
	End Function

	Public Overrides Sub ChangeCaption(newCaption As String)
		Text = newCaption
		_label.Text = newCaption
		' The label must be measured again for the new text on the next Draw.
		LayoutComplete = False
	End Sub

	Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
		'-- Do nothing
	End Sub

	''' <summary>
	''' The clone gets its own _label instance.
	''' </summary>
	Public Function Clone() As SLinkLabel
		' MemberwiseClone copies the _label reference, and the next statement replaces it.
		Dim lbl As SLinkLabel = Me.MemberwiseClone
		lbl._label = New SfLabel() With {
			.Font = TextFont(),
			.Text = Text,
			.BackColor = BackColor,
			.ForeColor = ForeColor
		}
		lbl.LayoutComplete = False
		Return lbl
	End Function
End Class
