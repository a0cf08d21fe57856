' Wraps a PromptedTextBox as a page element holding free text with a prompt, an optional caption
' and a units paragraph. Parse reads attributes and child elements, positions the box at the
' zoomed geometry, loads the default text and attaches resource items as autocomplete suggestions
' when there are any. Text and Value read and write the box directly with no conversion, and
' WriteData stores that same text. Drawing, zooming and hit testing use the caption only when
' Parse found one, and PostParse runs at the end of Parse.
Option Explicit On
Imports System.Xml

Public Class SPromptedTextBox
    Inherits PageElement

    Private WithEvents _textBox As PromptedTextBox
    Private ReadOnly _caption As SCaption
    Private ReadOnly _units As SParagraph
    ''' <summary>
    ''' True only after Parse met a caption or label child.
    ''' </summary>
    Private _hasCaption As Boolean
    Private _PrintUnderLine As Boolean

    Public Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)
        _textBox = New PromptedTextBox With {
            .Font = Font
        }
        Me.Controls.Add(_textBox)
        _caption = New SCaption(baseFont, styles, String.Empty)
        _units = New SParagraph(baseFont, styles, String.Empty)
        Me.PrintUnderLine = True
    End Sub

    Public Property PromptText As String
        Get
            Return _textBox.PromptText
        End Get
        Set(value As String)
            _textBox.PromptText = value
        End Set
    End Property
    ''' <summary>
    ''' Falls back from the explicit description to the caption text and then to the element ID.
    ''' </summary>
    Public Overrides Property Description() As String
        Get
            If MyBase.Description.Length > 0 Then
                Return MyBase.Description
            ElseIf _caption.HasText Then
                Return _caption.Text
            Else
                Return ID
            End If
        End Get
        Set(value As String)
            MyBase.Description = value
        End Set
    End Property
    Public Overrides Function UpperLeftCorner() As Point
        If _caption.HasText Then
            Return _caption.ZoomLocation
        Else
            Return Me.ZoomLocation
        End If
    End Function
    Public Overrides Property Highlight As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set(value As Boolean)
            MyBase.Highlight = value
            _caption.Highlight = value
        End Set
    End Property
#Region "Content properties"

    ''' <summary>
    ''' Raw text in both directions, with no trimming or validation.
    ''' </summary>
    Public Overrides Property Value As String
        Get
            Return _textBox.Text
        End Get
        Set(value As String)
            _textBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts only numeric text whose value lies between 1 and 32766; other input leaves MaxLength
    ''' as it was.
    ''' </summary>
    Protected Property XMaxLength() As String
        Get
            Return _textBox.MaxLength.ToString
        End Get
        Set(value As String)
            If IsNumeric(value) AndAlso (Val(value) > 0 And Val(value) < Short.MaxValue) Then
                _textBox.MaxLength = CInt(Val(value))
            End If
        End Set

    End Property

    Public Overrides ReadOnly Property Caption() As String
        Get
            Return _caption.Text
        End Get
    End Property

    ''' <summary>
    ''' With a caption, the caption's code is reported; Parse fills an empty caption code from the
    ''' element code.
    ''' </summary>
    Public Overrides Property Code As String
        Get
            If _hasCaption Then
                Return _caption.Code
            Else
                Return MyBase.Code
            End If
        End Get
        Set(value As String)
            MyBase.Code = value
            _caption.Code = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasValue As Boolean
        Get
            ' Any text counts, including whitespace only.
            Return _textBox.Text.Length > 0
        End Get
    End Property

    Public Property PrintUnderLine As Boolean
        Get
            Return _PrintUnderLine
        End Get
        Set(value As Boolean)
            _PrintUnderLine = value
        End Set
    End Property

    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _textBox.Enabled = value

        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return _textBox.Text
        End Get
        Set(ByVal value As String)
            _textBox.Text = value
        End Set
    End Property
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            ' Setting read-only forces the box enabled, so the read-only state comes from its
            ' ReadOnly property instead of disabling.
            If value = True Then
                _textBox.Enabled = True
            End If
            MyBase.ReadOnly = value
            _textBox.ReadOnly = value

        End Set
    End Property
#End Region

#Region "Textbox events"

    Public Overrides Function GetElementValue() As String
        Return _textBox.Text
    End Function
#End Region
    'XML format:
    '<FieldValue prompt="Place order first">Appr</FieldValue>
    Public Overrides Sub Parse(xNode As XmlNode)
        ' Caption, units, the caption flag and alignment are reset, but MaxLength, PromptText and
        ' PrintUnderLine are not, so a setting absent from the XML keeps its earlier value on
        ' re-parse.
        _caption.Clear()
        _units.Clear()
        MyBase.Parse(xNode)
        _hasCaption = False
        _textBox.TextAlign = HorizontalAlignment.Left
        For Each attribute As XmlAttribute In xNode.Attributes
            Select Case attribute.Name.ToLower
                Case "maxlength"
                    XMaxLength = attribute.Value
                Case "textalign"
                    _textBox.TextAlign = ParseAlignment(attribute.Value)
                Case "prompttext"
                    PromptText = attribute.Value
                Case "printunderline"
                    PrintUnderLine = ParseTrueFalse(attribute.Value)
            End Select
        Next

        ' maxlength and prompttext children are read after the attributes and override them; other
        ' unknown children are ignored.
        For Each child As XmlNode In xNode.ChildNodes
            If child.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case child.Name.ToLower
                    Case "caption", "label"
                        _caption.Parse(child)
                        _hasCaption = True
                    Case "units", "extension"
                        _units.Parse(child)
                    Case "maxlength"
                        XMaxLength = child.InnerText
                    Case "prompttext"
                        PromptText = child.InnerText
                End Select

            End If
        Next
        With _textBox
            .Name = ID
            .Font = ZoomFont
            .Location = ZoomLocation
            .Size = ZoomSize
            ' The default text is loaded unchanged.
            .Text = DefaultValue
            If BackColor <> Color.Transparent Then
                .BackColor = BackColor
            Else
                .BackColor = Color.White
            End If
            .ForeColor = ForeColor
            .Enabled = Enabled
            ' Resource items become a custom autocomplete list offered in Suggest mode; without
            ' resources the autocomplete settings are left untouched.
            If HasResource Then
                Dim allItems As List(Of String) = GetResource()
                Dim col As New AutoCompleteStringCollection
                For Each item As String In allItems
                    col.Add(item)
                Next
                _textBox.AutoCompleteCustomSource = col
                _textBox.AutoCompleteMode = AutoCompleteMode.Suggest
                _textBox.AutoCompleteSource = AutoCompleteSource.CustomSource
            End If
        End With

        If _hasCaption Then
            ' An empty caption code takes the element code, which the Code getter relies on.
            If _caption.Code.Length = 0 Then
                _caption.Code = MyBase.Code
            End If

        End If
        ' PostParse runs last, after the box is laid out.
        MyBase.PostParse()
    End Sub

    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            Case ""

        End Select
    End Sub

    Public Overrides Sub Draw(canvas As Graphics, mode As DrawModes)
        ' A draw mode change re-lays out the box; contour mode skips the box but still draws the
        ' units.
        _caption.CodeVisible = CodeVisible

        'Determine if the whole text should be re-drawn
        If mode <> DrawMode Then
            DrawMode = mode
            LayoutComplete = False
        End If

        If Not LayoutComplete Then

            With _textBox
                .Font = ZoomFont
                .Location = ZoomLocation
                .Size = ZoomSize
            End With


            LayoutComplete = True
        End If

        If _hasCaption Then
            If Mandatory Then
                _caption.MandatoryMark = True
            Else
                _caption.MandatoryMark = False
            End If

            _caption.Draw(canvas, mode)
        Else

            If Highlight Then
                DrawHighlightMarker(canvas)
            End If
        End If
        If mode <> DrawModes.dmContour Then
            DrawTextBox(canvas, mode, _textBox, PrintUnderLine, ClientAreaRect)

        End If
        _units.Draw(canvas, mode)
    End Sub

    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        If _hasCaption Then
            _caption.ZoomElement()
        End If
        _units.ZoomElement()
        With _textBox
            .Font = ZoomFont
            .Location = ZoomLocation

            .Size = ZoomSize
        End With
    End Sub

    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        ' Tests only when hitOnCaption is True, trying caption, units and then the box; otherwise
        ' the result is False.
        Dim hitResult As Boolean
        If hitOnCaption Then
            If _hasCaption Then
                hitResult = _caption.HitTest(location, hitOnCaption)
            End If
            If Not hitResult Then
                hitResult = _units.HitTest(location, hitOnCaption)
            End If
        End If
        'Add hitTest on the edit control
        If Not hitResult And hitOnCaption Then
            hitResult = HitOnAControl(_textBox, location)
        End If
        Return hitResult
    End Function

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub
#Region "Table operations"
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' Stores the box text exactly as shown.
        Dim data As String = _textBox.Text
        xb.Update(CategoryName, DataFieldName, data, DataLock, Enabled)

    End Sub

    Public Overrides Sub VerifySettings(minValue As String, maxValue As String, maxLength As String, format As String, ByRef errMessage As String)
        MyBase.VerifySettings(minValue, maxValue, maxLength, format, errMessage)

        ' Only MaxLength is compared here; 32767 is treated as unset and skipped.
        If XMaxLength <> "32767" AndAlso XMaxLength <> maxLength Then errMessage = errMessage + $"MaxLength {XMaxLength} <> {maxLength}; "


    End Sub

#End Region

    Public Function Clone() As SPromptedTextBox
        ' Shallow copy: the clone shares the same box, caption and units objects.
        Return DirectCast(MemberwiseClone, SPromptedTextBox)
    End Function
End Class
