' A form element that wraps a WinForms TextBox with an optional caption and a units paragraph,
' configured from an XML node. Parse works in a fixed order: it resets the box, lets the base
' class read the common settings, applies this element's own attributes and child elements, and
' runs PostParse. It then copies the zoomed geometry, colours and default text onto the control,
' and attaches an autocomplete list when the element has a resource. Draw and ZoomElement keep the
' control's font, location and size in step with the zoomed values. Value, Text and
' GetElementValue all read the embedded control's text, and WriteData sends that same text to the
' DalviZo object.
Imports System.ComponentModel
Imports System.Xml
Imports DalviZo

Public Class STextBox
  Inherits PageElement

  ''' <summary>
  ''' The embedded control holding the entered text; the constructor adds it to Controls, and Parse,
  ''' Draw and ZoomElement reapply its geometry from the zoomed values.
  ''' </summary>
  Private ReadOnly _textBox As TextBox
  Private ReadOnly _caption As SCaption
  Private ReadOnly _units As SParagraph

  ''' <summary>
  ''' Set only by Parse, when a caption or label child is found; Code, Draw, ZoomElement and HitTest
  ''' test this flag, while Description and UpperLeftCorner test _caption.HasText instead.
  ''' </summary>
  Private _hasCaption As Boolean
  Private _textBoxType As TextBoxTypes
  Private _PrintUnderLine As Boolean  'print underline in a PDF report, Please note, underline is included in textbox in paper design

  Public Sub New(baseFont As Font, styles As Styles, category As String)
    MyBase.New(baseFont, styles, category)
    _textBox = New TextBox With {
            .Font = Font
        }
    Controls.Add(_textBox)

    _caption = New SCaption(baseFont, styles, String.Empty)
    _units = New SParagraph(baseFont, styles, String.Empty)
    ' Parse does not reset this flag, so a value read from an earlier parse persists unless the
    ' new XML sets printunderline again.
    PrintUnderLine = True
  End Sub

  Public Overrides Property Description As String
    Get
      ' Fallback order is the explicit description, then the caption text, then the element ID.
      If MyBase.Description.Length > 0 Then
        Return MyBase.Description
      ElseIf _caption.HasText Then
        Return _caption.Text
      Else
        Return ID
      End If
    End Get
    Set
      MyBase.Description = Value
    End Set
  End Property

  Public Overrides Function UpperLeftCorner() As Point
    ' When a caption has text, the element's top-left corner is the caption's position rather than
    ' the box's.
    If _caption.HasText Then
      Return _caption.ZoomLocation
    Else
      Return ZoomLocation
    End If
  End Function

  Public Overrides Property Highlight As Boolean
    Get
      Return MyBase.Highlight
    End Get
    Set
      MyBase.Highlight = Value
      _caption.Highlight = Value
    End Set
  End Property

  Public Overrides Property Value As String
    Get
      Return _textBox.Text
    End Get
    Set
      _textBox.Text = Value
    End Set
  End Property

  Protected Property XMaxLength As String
    Get
      Return _textBox.MaxLength.ToString
    End Get
    Set
      ' Only numbers from 1 to 32766 are applied; for example "40" sets 40, while "0", "abc" or
      ' "40000" leave MaxLength unchanged.
      If IsNumeric(Value) AndAlso (Val(Value) > 0 And Val(Value) < 32767) Then
        _textBox.MaxLength = CInt(Val(Value))
      End If
    End Set
  End Property

  Public Property TextBoxType As TextBoxTypes
    Get
      Return _textBoxType
    End Get
    Set
      _textBoxType = Value
    End Set
  End Property

  Public Overrides ReadOnly Property Caption As String
    Get
      Return _caption.Text
    End Get
  End Property

  Public Overrides ReadOnly Property HasValue As Boolean
    Get
      Return _textBox.Text.Length > 0
    End Get
  End Property

  Public Property PrintUnderLine As Boolean
    Get
      Return _PrintUnderLine
    End Get
    Set
      _PrintUnderLine = Value
    End Set
  End Property

  Public Overrides Property Enabled As Boolean
    Set
      MyBase.Enabled = Value
      _textBox.Enabled = Value
    End Set
    Get
      Return MyBase.Enabled
    End Get
  End Property

  Public Overrides Property Code As String
    Get
      ' Once a caption has been parsed, its code is reported; the setter writes both codes so they
      ' normally match.
      If _hasCaption Then Return _caption.Code
      Return MyBase.Code
    End Get
    Set
      MyBase.Code = Value
      _caption.Code = Value
    End Set
  End Property

  Public Overrides Sub SetElementValue(value As String)
    _textBox.Text = value
  End Sub

  Public Overrides Property [ReadOnly] As Boolean
    Get
      Return MyBase.ReadOnly
    End Get
    Set
      ' Making the box read-only forces the control enabled; clearing read-only leaves Enabled as
      ' it was.
      If Value Then
        _textBox.Enabled = True
      End If
      MyBase.ReadOnly = Value
      _textBox.ReadOnly = Value
    End Set
  End Property

  Public Overrides Property Text() As String
    Get
      Return _textBox.Text
    End Get
    Set
      _textBox.Text = Value
    End Set
  End Property

  Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
    xb.Update(CategoryName, DataFieldName, _textBox.Text, DataLock, Enabled)
  End Sub

  Public Overrides Function GetElementValue() As String
    Return _textBox.Text
  End Function

  Public Overrides Sub Parse(xNode As XmlNode)
    ' Defaults are restored first so settings from a previous Parse do not carry over; a MaxLength
    ' of Short.MaxValue (32767) is the value VerifySettings treats as unset.
    _caption.Clear()
    _units.Clear()
    _hasCaption = False
    _textBox.TextAlign = HorizontalAlignment.Left
    _textBox.MaxLength = Short.MaxValue

    _textBox.Multiline = False

    ' The base class parses the node before the element-specific attributes are applied on top.
    MyBase.Parse(xNode)
    For Each xAttb As XmlAttribute In xNode.Attributes
      ParseAttribute(xAttb.Name, xAttb.Value.ToString)
    Next

    ' Child elements other than caption/label and units/extension are treated like attributes
    ' using their inner text, so <maxlength>20</maxlength> acts like maxlength="20".
    For Each xNode1 As XmlNode In xNode.ChildNodes
      Select Case xNode1.Name.ToLower
        Case "caption", "label"
          _caption.Parse(xNode1)
          _hasCaption = True
        Case "units", "extension"  'suffix
          _units.Parse(xNode1)
        Case Else
          ParseAttribute(xNode1.Name, xNode1.InnerText)
      End Select
    Next

    ' A caption without its own code inherits the element's code.
    If _hasCaption AndAlso _caption.Code.Length = 0 Then
      _caption.Code = MyBase.Code
    End If

    ' The zoomed font, location and size and the default value are read only after PostParse has
    ' run.
    MyBase.PostParse()

    _textBox.Name = ID
    _textBox.Font = ZoomFont
    _textBox.Location = ZoomLocation
    _textBox.Size = ZoomSize
    _textBox.Text = DefaultValue
    ' A transparent background colour is replaced by white on the control.
    If BackColor <> Color.Transparent Then
      _textBox.BackColor = BackColor
    Else
      _textBox.BackColor = Color.White
    End If
    _textBox.ForeColor = ForeColor
    _textBox.Enabled = Enabled

    ' Resource strings become a suggest-mode autocomplete list on the box.
    If HasResource Then
      Dim strValues As List(Of String) = GetResource()
      Dim source As New AutoCompleteStringCollection()

      For Each txt As String In strValues
        source.Add(txt)
      Next

      _textBox.AutoCompleteCustomSource = source
      _textBox.AutoCompleteMode = AutoCompleteMode.Suggest
      _textBox.AutoCompleteSource = AutoCompleteSource.CustomSource
    End If

  End Sub

  Private Sub ParseAttribute(name As String, value As String)
    Select Case name.ToLower
      Case "textalign"
        _textBox.TextAlign = ParseAlignment(value)
      Case "maxlength"
        XMaxLength = value
      Case "multiline"
        _textBox.Multiline = ParseTrueFalse(value)
      Case "printunderline"
        PrintUnderLine = ParseTrueFalse(value)
    End Select
  End Sub

  Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
    _caption.CodeVisible = CodeVisible
    ' A change of draw mode invalidates the layout so that the control geometry is reapplied
    ' below.
    If drawMode <> Me.DrawMode Then
      Me.DrawMode = drawMode
      LayoutComplete = False
    End If

    If Not LayoutComplete Then
      _textBox.Font = ZoomFont
      _textBox.Location = ZoomLocation
      _textBox.Size = ZoomSize
      LayoutComplete = True
    End If

    If _hasCaption Then
      If Mandatory Then
        _caption.MandatoryMark = True
      Else
        _caption.MandatoryMark = False
      End If
      _caption.Draw(canvas, drawMode)
    ElseIf Highlight Then
      DrawHighlightMarker(canvas)
    End If

    ' Layout mode skips drawing the box itself; the units paragraph is drawn in every mode.
    If drawMode <> DrawModes.Layout Then
      DrawTextBox(canvas, drawMode, _textBox, PrintUnderLine, ClientAreaRect)
    End If
    _units.Draw(canvas, drawMode)
  End Sub

  Public Overrides Sub ZoomElement()
    MyBase.ZoomElement()
    _caption.ZoomElement()

    If _hasCaption Then
      _caption.ZoomElement()
    End If

    _units.ZoomElement()

    _textBox.Font = ZoomFont
    _textBox.Location = ZoomLocation
    _textBox.Size = ZoomSize
  End Sub

  Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
    Dim result As Boolean

    ' Nothing is tested unless hitOnCaption is True, so a call with the default argument always
    ' returns False; otherwise the caption is tried first, then the box via HitOnAControl.
    If hitOnCaption AndAlso _hasCaption Then
      result = _caption.HitTest(location, hitOnCaption)
    End If

    If Not result And hitOnCaption Then
      result = HitOnAControl(_textBox, location)
    End If

    Return result
  End Function

  Public Overrides Sub ChangeCaption(newCaption As String)
    _caption.Text = newCaption
  End Sub

  Public Overrides Sub VerifySettings(minValue As String, maxValue As String, maxLength As String, format As String, ByRef errMessage As String)
    MyBase.VerifySettings(minValue, maxValue, maxLength, format, errMessage)
    ' "32767" is the untouched default, so no mismatch is reported; otherwise the strings are
    ' compared, e.g. "20" against "30" appends "MaxLength 20 <> 30; ".
    If XMaxLength <> "32767" AndAlso XMaxLength <> maxLength Then
      errMessage = errMessage & String.Format("MaxLength {0} <> {1}; ", XMaxLength, maxLength)
    End If
  End Sub

  Public Function Clone() As STextBox
    ' MemberwiseClone makes a shallow copy, so the clone shares _textBox, _caption and _units with
    ' the original.
    Return DirectCast(MemberwiseClone(), STextBox)
  End Function

  ''' <summary>
  ''' Stored through TextBoxType; this class never reads it itself.
  ''' </summary>
  Public Enum TextBoxTypes
    DateBox
    NumericBox
    PromptedTextBox
    TextBox
    TimeBox
  End Enum
End Class
