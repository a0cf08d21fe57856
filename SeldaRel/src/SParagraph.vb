' Draws a caption that may be split on "^" into several SfLabel segments, each with its own font
' from a "^"-separated font list. Text and ChangeCaption build the label list, and Parse sets the
' alignment, fonts and sizing flags. Draw fills the background, then calls PerformLayout, then
' draws every label. PerformLayout either places the labels side by side on a shared bottom line
' (auto-size) or lays out one fixed-size label. LayoutComplete is shared state: Aligment and Fonts
' clear it, PerformLayout sets it, and a change of draw mode forces a new layout.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Xml

Public Class SParagraph
	Inherits PageElement

#Region "Private Properties"
	''' <summary>
	''' Holds one font per segment index; GetFont falls back to ZoomFont for indexes beyond this
	''' list.
	''' </summary>
	Private ReadOnly _fonts As New List(Of SZoomFont)
	Private _hasText As Boolean
	Private _autoSize As Boolean = True
	Private _size As Size
	Private _fixedWidth As Boolean
	Private _fixedHeight As Boolean
	Private ReadOnly _labels As New List(Of SfLabel)
	Private ReadOnly _drawMode As DrawModes
	Private _multipleLine As Boolean = False
	Private _align As ContentAlignment = ContentAlignment.TopLeft
	Private _MandatoryMark As Boolean
#End Region

#Region "constructor"
	Public Sub New(ByVal baseFont As Font, styles As Styles, category As String)
		MyBase.New(baseFont, styles, category)
	End Sub
#End Region

#Region "Public Properties"
	Public Property Aligment As ContentAlignment
		Get
			Return _align
		End Get
		Set
			_align = Value
			' Any alignment other than TopLeft selects the single fixed label path, unless
			' PerformLayout later re-enables auto-size for multi-segment text.
			If Value <> ContentAlignment.TopLeft Then
				_autoSize = False
			End If
			LayoutComplete = False
		End Set
	End Property

	Public Overrides Property SSize As String
		Get
			Return MyBase.SSize
		End Get
		Set
			MyBase.SSize = Value
			_autoSize = False
			_fixedWidth = True
			_fixedHeight = True
		End Set
	End Property
	Public Overrides Property Highlight As Boolean
		Get
			Return MyBase.Highlight
		End Get
		Set
			MyBase.Highlight = Value
			For idx As Integer = 0 To _labels.Count - 1
				Dim lbl As SfLabel = _labels(idx)
				lbl.Highlight = Value
			Next idx
		End Set
	End Property
	Public Overrides Property Value As String
		Get
			Return ""
		End Get
		Set
		End Set
	End Property

	Public WriteOnly Property Fonts() As String
		Set
			_fonts.Clear()
			' "f1^f2" yields two SZoomFont entries, used for segments 0 and 1.
			Dim segments As String() = Value.Split("^")
			For idx As Integer = 0 To segments.Count - 1
				_fonts.Add(New SZoomFont(segments(idx)))
			Next idx
			LayoutComplete = False
		End Set
	End Property

	Public ReadOnly Property HasText As Boolean
		Get
			Return _hasText
		End Get
	End Property

	Public Overrides Property Text() As String
		Get
			Return MyBase.Text
		End Get
		Set
			MyBase.Text = Value
			_labels.Clear()
			' "Name^*" becomes two labels, "Name" and "*"; text without a caret keeps a single
			' label.
			If Value.IndexOf("^") > 0 Then
				Dim segments As String() = Value.Split("^")
				For idx As Integer = 0 To segments.Count - 1
					Dim lbl = New SfLabel() With {
					.Text = segments(idx)
				}
					_labels.Add(lbl)
				Next idx
			Else
				Dim lbl = New SfLabel() With {
			.Text = Value
		}
				_labels.Add(lbl)
			End If
			_hasText = Value.Length > 0
		End Set
	End Property
#End Region


#Region "Public Methods"
	Public Overrides Function UpperLeftCorner() As Point

		Return ZoomLocation
	End Function
	Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
		' Only hits on a label's caption count; without hitOnCaption the result is always False.
		If hitOnCaption Then
			If _labels IsNot Nothing Then
				For Each L In _labels
					If L.HitTest(location) Then Return True
				Next
			End If
		Else
			Return False
		End If
		Return False
	End Function
#End Region

#Region "Private Methods"
	Private Sub PerformLayout(ByVal canvas As Graphics, drawMode As DrawModes)
		' The fixed path lays out only _labels(0), so text with several segments forces auto-size.
		If _labels.Count > 1 AndAlso _autoSize = False Then
			_autoSize = True
			LayoutComplete = False
		End If
		If drawMode <> Me.DrawMode Then
			Me.DrawMode = drawMode
			LayoutComplete = False
		End If
		If LayoutComplete Then Return
		Dim x_offset As Single = ZoomX
		Dim y_offset As Single = ZoomY
		Dim bHeight As Integer
		If _autoSize Then
			'--
			'	Line layout
			'--
			For idx As Integer = 0 To _labels.Count - 1
				Dim lbl As SfLabel = _labels(idx)
				lbl.X = CInt(x_offset)
				lbl.Y = CInt(y_offset)
				lbl.Font = getFont(CShort(idx))
				lbl.AutoSize = True
				lbl.PerformLayout(canvas, drawMode)
				' Segments run left to right, each starting where the previous label's width ends.
				x_offset += lbl.Width
				If lbl.Height > bHeight Then
					bHeight = lbl.Height
				End If
			Next idx

			For idx As Integer = 0 To _labels.Count - 1
				Dim lbl As SfLabel = _labels(idx)
				If lbl.Height <> bHeight Then
					' Shorter labels move down to share the tallest one's bottom line. With
					' heights 20 and 14 and g_ScaleRatio 1, the shorter label moves down by
					' 20-14-1 = 5.
					lbl.Y += bHeight - lbl.Height - g_ScaleRatio
					lbl.PerformLayout(canvas, drawMode)
				End If
			Next idx
		Else
			' This path needs at least one label, which the Text setter guarantees but Clear
			' removes.
			Dim lbl As SfLabel = _labels(0)
			lbl.X = ZoomX
			lbl.Y = ZoomY
			lbl.FixedHeight = _fixedHeight
			lbl.FixedWidth = _fixedWidth
			lbl.Width = ZoomWidth
			lbl.Height = ZoomHeight
			lbl.Font = getFont(0)
			' AutoSize is the base property set by the "size" entry, distinct from _autoSize.
			lbl.AutoSize = AutoSize
			lbl.MultipleLine = _multipleLine
			lbl.Aligment = Aligment
			lbl.PerformLayout(canvas, drawMode)
			x_offset += ZoomWidth
		End If
		LayoutComplete = True
	End Sub

	Public Property MandatoryMark As Boolean
		Get
			Return _MandatoryMark
		End Get
		Set(value As Boolean)
			_MandatoryMark = value
		End Set
	End Property

	Public Overrides Sub Draw(ByVal canvas As Graphics, drawMode As DrawModes)
		If Visible = False Then Return
		If BackColor <> Color.Transparent Then
			Using backBrush As New SolidBrush(BackColor)
				canvas.FillRectangle(backBrush, ClientAreaRect)
			End Using
		End If

		PerformLayout(canvas, drawMode)
		' A fixed-size paragraph clips its labels to the client area; ResetClip below undoes this
		' for later drawing.
		If AutoSize = False Then
			canvas.SetClip(ClientAreaRect)
		End If

		For idx As Integer = 0 To _labels.Count - 1
			_labels(idx).Draw(canvas, drawMode)
		Next idx

		canvas.ResetClip()
	End Sub
	Public Overrides Sub Clear()
		MyBase.Clear()
		_labels.Clear()
		_fonts.Clear()


	End Sub

	Public Overrides Function ToString() As String
		Dim str As String = String.Empty
		For Each L In _labels
			' Segments are joined with spaces rather than carets, so "a^b" prints as "a b".
			If (str.Length = 0) Then
				str = L.Text
			Else
				str += " " + L.Text
			End If
		Next
		Return str

	End Function
	Private Function GetFont(ByVal index As Short) As Font
		If index >= 0 And index < _fonts.Count Then
			Return _fonts(index).ZoomFont
		Else
			Return ZoomFont
		End If
	End Function

	Public Overrides Sub Parse(ByVal xNode As XmlNode)
		' Alignment and fixed flags are reset first, so parsing again does not keep values from an
		' earlier parse.
		Aligment = ContentAlignment.TopLeft
		_fixedHeight = False
		_fixedWidth = False
		MyBase.Parse(xNode)
		For Each xAtr As XmlAttribute In xNode.Attributes
			' Attributes are handled before child elements, so an element with the same name wins.
			ParseAttribute(xAtr.Name, xAtr.Value.ToString)
		Next
		For Each xItem As XmlNode In xNode.ChildNodes
			If xItem.NodeType <> XmlNodeType.Element Then Continue For
			ParseAttribute(xItem.Name, xItem.InnerText)
		Next
		MyBase.PostParse()
		' Colours are pushed after PostParse to every label that exists at this point.
		For Each sfL As SfLabel In _labels
			sfL.ForeColor = ForeColor
			sfL.BackColor = BackColor
		Next
	End Sub

	Private Sub ParseAttribute(ByVal name As String, ByVal value As String)
		Select Case name.ToLower
			Case "alignment", "textalign"
				Aligment = ParseContentAlignment(value)
				Return
			Case "font", "fonts"
				Fonts = value
				Return
			Case "size"
				' The value of "size" is ignored here; its presence alone switches to a
				' multi-line, fixed-size label.
				_multipleLine = True
				_fixedWidth = True
				_fixedHeight = True
				AutoSize = False
				Return
		End Select
	End Sub
	Public Overrides Sub ZoomElement()
		MyBase.ZoomElement()
		For Each SzF As SZoomFont In _fonts
			' Each segment font is rebuilt at the new zoom, alongside the base zoom done by
			' MyBase.
			SzF.BuildZoomFont()
		Next
	End Sub

	Public Overrides Sub ChangeCaption(ByVal newCaption As String)
		Dim segments As String() = newCaption.Split("^")
		For idx As Integer = 0 To segments.Count - 1
			' Existing labels are reused and new ones are added for extra segments. With three
			' labels and "a^b", labels 0 and 1 are updated.
			If idx < _labels.Count Then
				_labels(idx).Text = segments(idx)
			Else
				Dim lbl = New SfLabel() With {
				.Text = segments(idx)
			    }
				_labels.Add(lbl)
			End If
		Next idx
		If segments.Count < _labels.Count Then
			Dim L As Integer = _labels.Count - 1
			' Surplus labels are removed from the end backwards, so the indexes still to be
			' removed stay valid; here label 2 goes.
			For idx As Integer = L To segments.Count Step -1
				_labels.RemoveAt(idx)
			Next idx
		End If
		_hasText = newCaption.Length > 0
	End Sub

	Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
		'-- Do nothing
	End Sub
#End Region

	Public Function Clone() As SParagraph
		' The copy holds the same _labels and _fonts list objects as this instance, so segment
		' changes show in both.
		Return Me.MemberwiseClone
	End Function
End Class
