' A time-entry element built on a PromptedTextBox with an optional caption, configured from XML.
' The format chosen during parsing sets both the string used to format times and the control's
' MaxLength. The Text property, WriteData, the default-value handling and the Validated handler
' all format through that string. Validating rejects non-empty text that is not a date with a
' message box and cancels the focus change, and Validated then rewrites accepted text in the
' chosen format. Drawing, zooming and hit testing follow the same zoomed-geometry pattern as
' STextBox, but without a units paragraph.
Imports System.ComponentModel
Imports System.Xml
Imports DalviZo

Public Class STimeBox
  Inherits PageElement

  Private WithEvents _textBox As PromptedTextBox
  Private ReadOnly _caption As SCaption
  Private _hasCaption As Boolean
  Private _format As String
  ''' <summary>
  ''' Default format; the constructor sets MaxLength 5 to match its length and uses it as the prompt
  ''' text, which is not updated if Parse later chooses another format.
  ''' </summary>
  Private _DEFAULT_FORMAT As String = "HH:mm"
  Private _PrintUnderLine As Boolean  'print underline in a PDF report, Please note, underline is included in textbox in paper design

  Public Sub New(baseFont As Font, styles As Styles, category As String)
    MyBase.New(baseFont, styles, category)
    PrintUnderLine = True
    _format = DEFAULT_FORMAT
    _textBox = New PromptedTextBox With {
        .Font = Font,
        .MaxLength = 5,
        .PromptText = _format
    }

    Controls.Add(_textBox)

    _caption = New SCaption(baseFont, styles, String.Empty)
  End Sub

  Public ReadOnly Property DEFAULT_FORMAT As String
    Get
      Return _DEFAULT_FORMAT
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

  Public Overrides Property Description As String
    Get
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

  Public Overrides ReadOnly Property Caption As String
    Get
      Return _caption.Text
    End Get
  End Property

  Public Overrides Property Code As String
    Get
      If _hasCaption Then Return _caption.Code
      Return MyBase.Code
    End Get
    Set
      MyBase.Code = Value
      _caption.Code = Value
    End Set
  End Property

  Public Overrides ReadOnly Property HasValue As Boolean
    Get
      Return _textBox.Text.Length > 0
    End Get
  End Property

  Public Overrides Property Enabled As Boolean
    Get
      Return MyBase.Enabled
    End Get
    Set
      MyBase.Enabled = Value
      _textBox.Enabled = Value
    End Set
  End Property

  Public Overrides Property [ReadOnly] As Boolean
    Get
      Return MyBase.ReadOnly
    End Get
    Set
      If Value Then
        _textBox.Enabled = True
      End If
      MyBase.ReadOnly = Value
      _textBox.ReadOnly = Value
    End Set
  End Property

  Public Overrides Property Text() As String
    Get
      Dim x As String

      ' Blank input gives an empty string, date-like input is reformatted and anything else gives
      ' an empty string; for example "9:05" with "HH:mm" yields "09:05".
      x = _textBox.Text.Trim

      If x.Length = 0 Then
        Return x
      ElseIf IsDate(x) Then
        Return CDate(x).ToString(_format)
      Else
        Return String.Empty
      End If
    End Get

    Set
      ' Unparsable input is stored as the marker "!Invalid", which both validation handlers let
      ' through unchanged.
      If Value.Length = 0 Then
        _textBox.Text = Value
      ElseIf IsDate(Value) Then
        _textBox.Text = CDate(Value).ToString(_format)
      Else
        _textBox.Text = "!Invalid"
      End If
    End Set
  End Property

  Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
    ' Uses the formatted Text, so unparsable content is written as an empty string, while
    ' GetElementValue returns the raw control text.
    xb.Update(CategoryName, DataFieldName, Text, DataLock, Enabled)
  End Sub

  Public Overrides Function GetElementValue() As String
    Return _textBox.Text
  End Function

  Public Overrides Sub Parse(xNode As XmlNode)
    _caption.Clear()
    _hasCaption = False
    ' Alignment and underline are reset on each parse, but _format is not, so a format from an
    ' earlier parse remains unless the XML sets one.
    _textBox.TextAlign = HorizontalAlignment.Center
    PrintUnderLine = True

    MyBase.Parse(xNode)

    Dim xAttb As XmlAttribute
    For Each xAttb In xNode.Attributes
      ParseAttribute(xAttb.Name, xAttb.Value.ToString)
    Next

    Dim xNode1 As XmlNode
    For Each xNode1 In xNode.ChildNodes
      If xNode1.Name.ToLower = "caption" Or xNode1.Name.ToLower = "label" Then
        _caption.Parse(xNode1)
        _hasCaption = True
      Else
        ParseAttribute(xNode1.Name, xNode1.InnerText)
      End If
    Next

    MyBase.PostParse()

    _textBox.Name = ID
    _textBox.Font = ZoomFont
    _textBox.Location = ZoomLocation
    _textBox.Size = ZoomSize
    ' A default of "now" in any case gives the current time; any other date-like default is
    ' formatted; otherwise the text is left as it is.
    If DefaultValue.ToLower = "now" Then
      _textBox.Text = Now.ToString(_format)
    ElseIf IsDate(DefaultValue) Then
      _textBox.Text = CDate(DefaultValue).ToString(_format)
    End If

    If BackColor <> Color.Transparent Then
      _textBox.BackColor = BackColor
    Else
      _textBox.BackColor = Color.White
    End If
    _textBox.ForeColor = ForeColor
    _textBox.Enabled = Enabled
    If _hasCaption AndAlso _caption.Code.Length = 0 Then
      _caption.Code = MyBase.Code
    End If
  End Sub

  Private Sub ParseAttribute(name As String, value As String)
    Select Case name.ToLower
      Case "textalign"
        _textBox.TextAlign = ParseAlignment(value)
      Case "printunderline"
        PrintUnderLine = ParseTrueFalse(value)
      Case "format"
        ' The format name is matched case-insensitively but stored as written, and case matters to
        ' .NET ("hh" is 12-hour, "HH" 24-hour); MaxLength equals the formatted length, e.g. 11 for
        ' "08:30:15 PM"; unrecognised names change nothing.
        Select Case value.ToLower
          Case "hh:mm"
            _format = value
            _textBox.MaxLength = 5
          Case "hh:mm:ss"
            _format = value
            _textBox.MaxLength = 8
          Case "hh:mm tt"
            _format = value
            _textBox.MaxLength = 8
          Case "hh:mm:ss tt"
            _format = value
            _textBox.MaxLength = 11
        End Select
    End Select
  End Sub

  Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
    _caption.CodeVisible = CodeVisible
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

    If drawMode <> DrawModes.Layout Then
      DrawTextBox(canvas, drawMode, _textBox, True, ClientAreaRect)
    End If
  End Sub

  Public Overrides Sub ZoomElement()
    MyBase.ZoomElement()

    If _hasCaption Then
      _caption.ZoomElement()
    End If

    _textBox.Font = ZoomFont
    _textBox.Location = ZoomLocation
    _textBox.Size = ZoomSize
  End Sub

  Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
    Dim result As Boolean

    ' Same rule as STextBox: with hitOnCaption False the result is always False.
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

  Private Sub _textBox_Validating(sender As Object, e As CancelEventArgs) Handles _textBox.Validating
    Dim x As String

    ' Empty text and the "!Invalid" marker pass; any other non-date shows an error and sets
    ' e.Cancel, which keeps focus in the box.
    x = _textBox.Text.TrimEnd

    If x.Length = 0 Then Return
    If x = "!Invalid" Then Return
    If Not IsDate(x) Then
      MsgBox("Invalid time. Please check and enter again.", MsgBoxStyle.Critical)
      e.Cancel = True
    End If
  End Sub

  Private Sub _textBox_Validated(sender As Object, e As EventArgs) Handles _textBox.Validated
    Dim x As String

    x = _textBox.Text.TrimEnd

    If x.Length = 0 Then Return
    If x = "!Invalid" Then Return
    If IsDate(x) = False Then Return

    ' The text is reassigned only when the formatted form differs, so an already correct entry is
    ' not rewritten.
    x = CDate(x).ToString(_format)
    If _textBox.Text <> x Then
      _textBox.Text = x
    End If
  End Sub

  Public Function Clone() As STimeBox
    ' Shallow copy: the clone shares the same PromptedTextBox and caption.
    Return DirectCast(MemberwiseClone(), STimeBox)
  End Function
End Class
