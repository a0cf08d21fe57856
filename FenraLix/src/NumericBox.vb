Imports System.ComponentModel


''' <summary>
''' Single-line text box that filters keystrokes to digits, "-" and ".", rejects non-numeric text on
''' leaving, and checks optional bounds and an output format read by ParseAttrs.
''' </summary>
Public Class NumericBox
  Inherits System.Windows.Forms.TextBox

  ''' <summary>
  ''' The position of "-" and "." is not checked, so text such as "1-2" can be typed; OnValidating
  ''' rejects it afterwards.
  ''' </summary>
  Const ALLOWED_CHARS As String = "0123456789-."


  Private _minValue As String
  Private _maxValue As String
  Private _format As String
  Private _text As String

  Private _PrintUnderLine As Boolean = True

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    MyBase.Multiline = False
    TextAlign = HorizontalAlignment.Center
    _minValue = String.Empty
    _maxValue = String.Empty
    _format = String.Empty
    _text = String.Empty
    MaxLength = 10
  End Sub

  ''' <summary>
  ''' Default value for PrintUnderLine property is TRUE. 
  ''' For backward compatibility reason, this property only applies 
  ''' when the Format string is "no print" 
  ''' Otherwise, this property is ignored 
  ''' </summary>
  Public Property PrintUnderLine() As Boolean
    Get
      Return _PrintUnderLine
    End Get
    Set(ByVal value As Boolean)
      _PrintUnderLine = value
    End Set
  End Property

  ''' <summary>
  ''' MyBase.OnValidating raises Validating first, so NumericBox_Validating checks the bounds before
  ''' this numeric check runs. For non-numeric text it sees an empty Text and skips the bounds.
  ''' </summary>
  Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
    MyBase.OnValidating(e)

    Dim str0 As String = String.Empty

    If MyBase.Text IsNot Nothing AndAlso MyBase.Text.Length > 0 Then
      ' User is implicitly required to enter only number/integer (MaskBox-like)
      If IsNumeric(MyBase.Text) = True Then
        ' CDbl normalises the entry, e.g. "007.50" becomes "7.5". The Format string is not applied
        ' to the displayed text here.
        str0 = CDbl(MyBase.Text).ToString
      Else
        ' ignore other events before this dialog is dismissed
        MsgBox("This field ONLY accept numeric input. Please enter again.", _
               MsgBoxStyle.Critical, "Invalid input")
        e.Cancel = True
        Exit Sub
      End If
    End If

    ' Assign only on change to avoid an extra TextChanged.
    If MyBase.Text <> str0 Then MyBase.Text = str0
  End Sub

  ''' <summary>
  ''' The getter, not the display, applies Format: with Format "0.00", a box showing "7.5" returns
  ''' "7.50". Non-numeric text reads as empty, and a Format that throws leaves the value
  ''' unformatted.
  ''' </summary>
  Public Overrides Property Text() As String
    Get
      _text = MyBase.Text
      If _text.Length > 0 Then
        If IsNumeric(_text) = True Then
          If _format.Length > 0 Then
            Try
              Dim strt1 As String = String.Format("{0:" & _format & "}", Val(_text))
              If strt1 <> _text Then
                _text = strt1
              End If
            Catch ex As Exception
              ' ignore anything
            End Try
          End If
        Else
          _text = String.Empty
        End If
      End If

      Return _text
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        _text = value
      Else
        If value.Length = 0 Then
          _text = value
        Else
          ' Non-numeric values are stored as empty instead of raising an error.
          If IsNumeric(value) = True Then
            _text = value
          Else
            _text = ""
          End If
        End If
      End If
      MyBase.Text = _text

    End Set
  End Property

  Private Sub NumericBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    e.Handled = False

    If e.KeyChar = vbBack Then
      e.Handled = False
      Exit Sub
    End If

    ' Escape clears the box; both Backspace and Escape bypass the character filter.
    If e.KeyChar = ChrW(Keys.Escape) Then
      Me.Text = String.Empty
      e.Handled = False
      Exit Sub
    End If
    If ALLOWED_CHARS.IndexOf(e.KeyChar.ToString()) < 0 Then
      e.Handled = True
    End If
  End Sub
  <Browsable(False)>
  Public Overrides Property Multiline() As Boolean
    Get
      Return MyBase.Multiline
    End Get
    Set(ByVal value As Boolean)
      MyBase.Multiline = False
    End Set
  End Property
  ''' <summary>
  ''' Nothing is ignored, empty removes the bound, and non-numeric text throws. MinValue follows the
  ''' same rules.
  ''' </summary>
  Public Property MaxValue() As String
    Get
      Return _maxValue
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        Exit Property
      End If
      If value.Length > 0 Then
        If IsNumeric(value) = True Then
          _maxValue = value
        Else
          Throw New ArgumentException("This property accept numeric only.")
        End If
      Else
        _maxValue = value
      End If
    End Set
  End Property

  Public Property MinValue() As String
    Get
      Return _minValue
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        Exit Property
      End If
      If value.Length > 0 Then
        If IsNumeric(value) = True Then
          _minValue = value
        Else
          Throw New ArgumentException("This property accept numeric only.")
        End If
      Else
        _minValue = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Bounds compare with Val, so "10" against a maximum of "9.5" fails as a number rather than as
  ''' text. Either failure cancels and keeps focus.
  ''' </summary>
  Private Sub NumericBox_Validating(sender As Object, e As CancelEventArgs) Handles Me.Validating
    If Me.Text.Length > 0 Then
      If _minValue.Length > 0 Then
        If CDbl(MyBase.Text) < Val(_minValue) Then
          MsgBox(String.Format("A minimum value for this field is {0}. Please enter again.", _minValue), MsgBoxStyle.Critical, "Invalid value")
          e.Cancel = True
        End If
      End If

      If _maxValue.Length > 0 Then
        If CDbl(MyBase.Text) > Val(_maxValue) Then
          MsgBox(String.Format("A maximum value for this field is {0}. Please enter again.", _maxValue), MsgBoxStyle.Critical, "Invalid value")
          e.Cancel = True
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Supported attributes and child nodes are
  ''' Max and/or Maximum, Min and/of Minimum ==> integer values for low/high valid boundary
  ''' Format ==> format string 
  ''' TextAlign ==> Left, Right, Center
  ''' MaxLength  ==> positive integer
  ''' Range  ==> two integer values representing a range of minimum and maximum
  ''' </summary>
  ''' <param name="xNode">XML node that holds the widget definition to be parsed</param>
  Public Sub ParseAttrs(ByVal xNode As System.Xml.XmlElement)
    ' check if node has attributes
    If xNode.HasAttributes = True Then
      ' Names match in any case, and unknown names are ignored. Min and max values that are not
      ' numeric are skipped silently, unlike the property setters, which throw.
      Dim xatt As System.Xml.XmlAttribute

      For Each xatt In xNode.Attributes
        ' parse any attributes that you recognize

        Dim teststr1 As String = xatt.Name
        Dim teststr2 As String = xatt.Value.ToString
        Select Case teststr1.ToLower
          Case "min", "minimum"
            ' test the xml value is valid 
            If IsNumeric(teststr2) = True Then
              _minValue = teststr2
            End If

          Case "max", "maximum"
            ' test the xml value is valid 
            If IsNumeric(teststr2) = True Then
              _maxValue = teststr2
            End If

          Case "format"
            _format = teststr2
          Case "textalign"
            ParseTextAlign(teststr2)
          Case "maxlength"
            'Made this handling required for existing xml that is already defined in maxlength
            ParseMaxLength(teststr2)
          Case "printunderline"
            ParsePrintUnderLine(teststr2)
          Case "range"
            ParseValueRange(teststr2)
          Case Else

        End Select
      Next
    End If

    ' check for child nodes here
    Dim xnod As Xml.XmlNode
    ' Child nodes are read after attributes, so a child element overrides an attribute of the same
    ' name. Within each pass, the later of min/max and range wins.
    For Each xnod In xNode.ChildNodes
      Dim teststr1 As String = xnod.Name
      Dim teststr2 As String = xnod.InnerText

      Select Case teststr1.ToLower
        Case "min", "minimum"
          ' test the xml value is valid 
          If IsNumeric(teststr2) = True Then
            _minValue = teststr2
          End If

        Case "max", "maximum"
          ' test the xml value is valid 
          If IsNumeric(teststr2) = True Then
            _maxValue = teststr2
          End If

        Case "format"
          _format = teststr2
        Case "textalign"
          ParseTextAlign(teststr2)
        Case "maxlength"
          'Made this handling required for existing xml that is already defined in maxlength
          ParseMaxLength(teststr2)
        Case "printunderline"
          ParsePrintUnderLine(teststr2)
        Case "range"
          ParseValueRange(teststr2)
        Case Else

      End Select
    Next

  End Sub

  Private Sub ParseMaxLength(ByVal strValue As String)
    If IsNumeric(strValue) = True Then
      ' Val returns a Double, and the assignment rounds it to an Integer.
      Me.MaxLength = Val(strValue)
    End If
  End Sub

  Private Sub ParsePrintUnderLine(ByVal strValue As String)
    ' Only "False", in any case, changes the setting; other values keep the current one.
    If String.Compare(strValue, "False", True) = 0 Then
      Me.PrintUnderLine = False
    End If
  End Sub

  Private Sub ParseTextAlign(ByVal strValue As String)
    Select Case strValue.ToLower
      Case "center"
        Me.TextAlign = HorizontalAlignment.Center
      Case "right"
        Me.TextAlign = HorizontalAlignment.Right
      ' Unrecognised values fall back to Left.
      Case Else
        Me.TextAlign = HorizontalAlignment.Left
    End Select
  End Sub

  Private Sub ParseValueRange(ByVal strValue As String)
    ' strValue = "0; 999"
    Dim strArray() As String = strValue.Split(";"c)
    If strArray.Count = 2 AndAlso IsNumeric(strArray(0)) AndAlso _
      IsNumeric(strArray(1)) Then
      _minValue = strArray(0)
      _maxValue = strArray(1)
    End If
  End Sub
End Class
