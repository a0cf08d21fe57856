''' <summary>
''' A text box that can configure itself from an XML element, where each child element names a
''' setting and holds its value as inner text. It also carries a PrintUnderLine flag that defaults
''' to True.
''' </summary>
Public Class TextBox
	Inherits System.Windows.Forms.TextBox
	Public Property PrintUnderLine As Boolean = True

	Public Overridable Sub ParseAttrs(xNode As System.Xml.XmlElement)
		For Each node As System.Xml.XmlNode In xNode.ChildNodes
			Dim name As String = node.Name
			Dim v As String = node.InnerText
			' Element names and tested values are compared without regard to case. Unknown
			' elements are ignored, and multiline and printunderline can only move a setting away
			' from its default.
			Select Case name.ToLower
				Case "textalign"
					Select Case v.ToLower
						Case "center"
							Me.TextAlign = HorizontalAlignment.Center
						Case "right"
							Me.TextAlign = HorizontalAlignment.Right
						Case Else
							' Any value other than center or right means left.
							Me.TextAlign = HorizontalAlignment.Left
					End Select
				Case "maxlength"
					If IsNumeric(v) Then Me.MaxLength = Val(v)
				Case "multiline"
					If String.Compare(v, "True", True) = 0 Then Me.Multiline = True
				Case "printunderline"
					If String.Compare(v, "False", True) = 0 Then Me.PrintUnderLine = False
			End Select
		Next
	End Sub
End Class
