' Wraps a single-line TextBox as a page element that accepts numbers with an optional sign,
' currency symbol, thousands separators and percent or per-mille suffix, and draws an optional
' caption and units paragraph around it. Parse resets every setting, reads attributes and child
' elements, then places the TextBox at the zoomed geometry and fills it with the formatted
' default. Typed input passes KeyPress filtering, Validating range checks and Validated
' reformatting, and every value written through Text goes through FormatData. Reads go through the
' Value getter, which strips decoration and returns an empty string for text that is not numeric.
Option Explicit On

Imports System.ComponentModel
Imports System.Xml

Public Class SNumericBox
    Inherits PageElement

    Private WithEvents _textBox As TextBox
    Private ReadOnly _caption As SCaption
    Private ReadOnly _units As SParagraph
    ''' <summary>
    ''' True only after Parse met a caption or label child; Code, Draw, ZoomElement and HitTest use
    ''' the caption only when it is set.
    ''' </summary>
    Private _hasCaption As Boolean

    ''' <summary>
    ''' Keys the KeyPress handler lets through besides Backspace and Escape; currency symbols, % and
    ''' ‰ are not in it, so they cannot be typed.
    ''' </summary>
    Private Const ALLOWED_CHARS As String = "0123456789-.,+"
    ''' <summary>
    ''' Composite format specifier such as "N2" applied by FormatData; when empty, the cleaned
    ''' number is kept as written.
    ''' </summary>
    Private _format As String
    ''' <summary>
    ''' Bounds are kept as text; an empty string means no bound, and Validating compares against Val
    ''' of this text.
    ''' </summary>
    Private _minValue As String
    Private _maxValue As String
    Private _PrintUnderLine As Boolean
    Public Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)
        _textBox = New TextBox With {
            .Font = baseFont,
            .Multiline = False
        }
        Me.Controls.Add(_textBox)
        _caption = New SCaption(baseFont, styles, String.Empty)
        _units = New SParagraph(baseFont, styles, String.Empty)
        PrintUnderLine = True
        _format = String.Empty
        _minValue = String.Empty
        _maxValue = String.Empty

    End Sub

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
    ''' <summary>
    ''' The caption position counts as the top-left corner only when the caption has text.
    ''' </summary>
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
            ' Forwarded so the caption is marked together with the box.
            MyBase.Highlight = value
            _caption.Highlight = value
        End Set
    End Property
#Region "Content properties"
    Public Overrides Property Value As String
        Get
            ' Normalises the shown text: trims it, removes commas and spaces, lifts a leading
            ' minus, drops one leading $, € or ¥ and a trailing €, and sets a trailing % or ‰
            ' aside to re-append after the numeric check. Example: "-$1,234.5%" becomes "-1234.5"
            ' with "%", giving "-1234.5%"; "abc" gives "". No percent scaling is done here.
            Dim data As String = _textBox.Text.Trim
            If data.Length > 0 Then
                If data.IndexOf(",") >= 0 Then data = data.Replace(",", "")
                If data.IndexOf(" ") >= 0 Then data = data.Replace(" ", "")

                Dim Sign As String = String.Empty
                ' The sign comes off first so that a currency symbol after it, as in "-$5", is
                ' found at the start.
                If data.StartsWith("-") Then
                    Sign = "-"
                    data = data.Substring(1, data.Length - 1)
                End If
                If data.StartsWith("$") Or data.StartsWith("€") Or data.StartsWith("¥") Then
                    data = data.Substring(1, data.Length - 1)
                End If

                If data.EndsWith("€") Then data = data.Substring(0, data.Length - 1)

                Dim Extension As String = String.Empty
                If data.EndsWith("%") Or data.EndsWith("‰") Then

                    Extension = data.Substring(data.Length - 1, 1)
                    data = data.Substring(0, data.Length - 1)
                End If
                data = Sign + data

                ' The check runs without the suffix; failing text yields an empty string instead
                ' of raising.
                If Not IsNumeric(data) Then
                    data = String.Empty
                Else
                    data += Extension
                End If
            End If

            Return data
        End Get
        Set(value As String)
            ' Writing goes through Text so the value gets FormatData's scaling and format.
            Text = value
        End Set
    End Property
    Public Overrides ReadOnly Property Caption() As String
        Get
            Return _caption.Text
        End Get
    End Property
    Public Property XMinValue As String
        Get
            Return _minValue
        End Get
        Set(value As String)
            _minValue = value
        End Set
    End Property
    Public Property XMaxValue As String
        Get
            Return _maxValue
        End Get
        Set(value As String)
            _maxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Reports "min;max" only when both bounds are set. The setter splits only when ';' appears
    ''' after the first character: "0;100" sets 0 and 100, "5" sets min 5 and clears max, and ";100"
    ''' is not split, so min becomes ";100". Parts after the second are ignored.
    ''' </summary>
    Protected Property XRange() As String
        Get
            If XMinValue.Length > 0 And XMaxValue.Length > 0 Then
                Return String.Format("{0};{1}", XMinValue, XMaxValue)
            Else
                Return String.Empty
            End If


        End Get
        Set(value As String)
            If value.IndexOf(";") > 0 Then
                Dim values As String() = value.Split(";"c)
                XMinValue = values(0)
                XMaxValue = values(1)
            Else
                XMinValue = value
                XMaxValue = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts only numeric text whose value lies between 1 and 32766; "0", "40000" or "abc" leave
    ''' MaxLength as it was.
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

    ''' <summary>
    ''' With a caption, the caption's code is reported; Parse copies the element code into an empty
    ''' caption code so this does not come back empty. The setter writes both.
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
            ' Counts raw text, so text that Value would turn into "" still counts as a value.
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

    ''' <summary>
    ''' Setting read-only forces the TextBox enabled, so the read-only state comes from
    ''' TextBox.ReadOnly rather than from disabling; clearing it leaves Enabled unchanged.
    ''' </summary>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
            If value = True Then
                _textBox.Enabled = True
            End If
            _textBox.ReadOnly = value

        End Set
    End Property
    ''' <summary>
    ''' The getter returns the normalised Value, not the raw box text. The setter formats first and
    ''' assigns only when the result differs from what is shown.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return Value
        End Get
        Set(value As String)
            Dim newValue As String = FormatData(value)
            If _textBox.Text <> newValue Then
                _textBox.Text = newValue
            End If
        End Set
    End Property
#End Region

#Region "NumericBox events"
    ''' <summary>
    ''' Cleans like the Value getter, without trimming or removing spaces, then turns a suffix into
    ''' a fraction: "50%" becomes 0.5 and "25‰" becomes 0.025. With a format set, the number is
    ''' rendered through it, e.g. "N2" turns 1234.5 into "1,234.50" in an en-US culture, and the
    ''' Value getter later strips that comma again. Non-numeric input returns "", and empty input is
    ''' returned unchanged.
    ''' </summary>
    Private Function FormatData(strValue As String) As String
        Dim data As String = strValue
        If data.Length > 0 Then
            If data.IndexOf(",") >= 0 Then data = data.Replace(",", "")
            Dim Sign As String = String.Empty
            If data.StartsWith("-") Then
                Sign = "-"
                data = data.Substring(1, data.Length - 1)
            End If
            If data.StartsWith("$") Or data.StartsWith("€") Or data.StartsWith("¥") Then
                data = data.Substring(1, data.Length - 1)
            End If
            If data.EndsWith("€") Then data = data.Substring(0, data.Length - 1)

            Dim Extension As String = String.Empty
            If data.EndsWith("%") Or data.EndsWith("‰") Then
                Extension = data.Substring(data.Length - 1, 1)
                data = data.Substring(0, data.Length - 1)
            End If


            data = Sign + data

            If IsNumeric(data) Then
                If Extension = "%" Then
                    ' Val reads only '.' as the decimal separator whatever the culture, while
                    ' IsNumeric above follows the current culture.
                    data = CStr(Val(data) / 100)
                ElseIf Extension = "‰" Then
                    data = CStr(Val(data) / 1000)
                End If
                If _format.Length > 0 Then
                    ' A format string that String.Format rejects raises an exception that is
                    ' swallowed, leaving the unformatted number.
                    Try
                        Dim formatted As String = String.Format("{0:" & _format & "}", Val(data))
                        If formatted <> data Then
                            data = formatted
                        End If
                    Catch ex As Exception

                    End Try
                End If


            Else
                data = String.Empty
            End If
        End If
        Return data
    End Function

    ''' <summary>
    ''' Returns the normalised Value, which keeps any % or ‰ suffix still shown.
    ''' </summary>
    Public Overrides Function GetElementValue() As String
        Return Value
    End Function
#End Region
    'NumericBox is indeed a TextBox. So it shares some attributes of SParagraph. XML format:
    '<FieldValue format="[format]">123[unit]</FieldValue>
    'Allow formats: "N2" =>123.45;  "n0"=>12345. If format not set, value will be preserved
    Public Overrides Sub Parse(xNode As XmlNode)
        ' Every setting is reset before reading so a re-parse keeps nothing from an earlier
        ' definition; MaxLength defaults to 10 and the text is centred.
        _caption.Clear()
        _units.Clear()
        _hasCaption = False
        _textBox.TextAlign = HorizontalAlignment.Center
        _minValue = String.Empty
        _maxValue = String.Empty
        _textBox.MaxLength = 10
        _format = String.Empty
        Me.PrintUnderLine = True

        MyBase.Parse(xNode)
        'Decode attributes
        For Each attribute As XmlAttribute In xNode.Attributes
            ' Attributes are read first and child elements after, so a child such as <min>0</min>,
            ' handled by ParseAttribute with its inner text, overrides an attribute of the same
            ' name.
            ParseAttribute(attribute.Name, attribute.Value.ToString)
        Next

        For Each child As XmlNode In xNode.ChildNodes
            If child.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case child.Name.ToLower
                    Case "caption", "label"
                        _caption.Parse(child)
                        _hasCaption = True
                    Case "units", "extension"
                        _units.Parse(child)
                    Case Else
                        Me.ParseAttribute(child.Name, child.InnerText)
                End Select

            End If
        Next

        ' PostParse runs before the TextBox takes ZoomFont, ZoomLocation and ZoomSize.
        MyBase.PostParse()
        With _textBox
            .Name = ID
            .Font = ZoomFont
            .Location = ZoomLocation
            .Size = ZoomSize

            ' A transparent element background becomes white for the TextBox.
            If BackColor <> Color.Transparent Then
                .BackColor = BackColor
            Else
                .BackColor = Color.White
            End If
            .ForeColor = ForeColor
            .Enabled = Enabled
            ' The default passes through FormatData, so a default of "50%" shows as 0.5.
            .Text = FormatData(DefaultValue)
        End With
        If _hasCaption Then
            ' An empty caption code takes the element code, which the Code getter relies on.
            If _caption.Code.Length = 0 Then
                _caption.Code = MyBase.Code
            End If
        End If
    End Sub

    ''' <summary>
    ''' Names are compared case-insensitively and unknown names are ignored. "range" writes both
    ''' bounds through XRange, so whichever of range, min or max comes last wins.
    ''' </summary>
    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            Case "min", "minimum"
                XMinValue = value
            Case "max", "maximum"
                XMaxValue = value
            Case "range"
                XRange = value
            Case "maxlength"
                XMaxLength = value
            Case "textalign"
                _textBox.TextAlign = ParseAlignment(value)
            Case "format"
                _format = value
            Case "printunderline"
                PrintUnderLine = ParseTrueFalse(value)
        End Select
    End Sub

    Public Overrides Sub Draw(canvas As Graphics, mode As DrawModes)
        ' A change of draw mode forces the TextBox back to the zoomed geometry before painting.
        ' With a caption the mandatory mark is set on it; without one the highlight marker is
        ' drawn directly. Contour mode skips the text box but still draws the units.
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
        ' Rescales the caption only when present, then the units and the TextBox, so they follow
        ' the element's zoom.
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
        ' Tests only when hitOnCaption is True, trying caption, units and then the TextBox in
        ' turn; with hitOnCaption False the result is False.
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
#Region "Text_box Events"
    Private Sub _textBox_Validating(sender As Object, e As CancelEventArgs) Handles _textBox.Validating
        ' Empty text passes unchecked. Non-numeric text gets an error box and cancels, keeping
        ' focus in the box. Out-of-range numbers only ask: No cancels, Yes accepts. The % or ‰
        ' suffix is dropped here without scaling, so "50%" is compared as 50.
        Dim data As String = _textBox.Text.Trim
        If data.Length > 0 Then
            If data.IndexOf(",") >= 0 Then data = data.Replace(",", "")
            If data.IndexOf(" ") >= 0 Then data = data.Replace(" ", "")
            Dim Sign As String = String.Empty
            If data.StartsWith("-") Then
                Sign = "-"
                data = data.Substring(1, data.Length - 1)
            End If
            If data.StartsWith("$") Or data.StartsWith("€") Or data.StartsWith("¥") Then data = data.Substring(1, data.Length - 1)
            If data.EndsWith("%") Or data.EndsWith("€") Or data.EndsWith("‰") Then data = data.Substring(0, data.Length - 1)
            data = Sign + data

            If Not IsNumeric(data) Then
                MsgBox("This field ONLY accept numeric input. Please enter again.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Invalid input")
                e.Cancel = True
                Exit Sub
            End If
            ' Bounds are also read with Val, so a bound such as "abc" reads as 0.
            Dim number As Double = Val(data)
            'Code mark for error checking
            If _minValue.Length > 0 Then
                If number < Val(_minValue) Then
                    If MsgBox(String.Format("Are you sure the input value '{0}' is correct? Usually the value should greater than {1}.", _textBox.Text, _minValue), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Incorrect value?") <> MsgBoxResult.Yes Then
                        e.Cancel = True
                    End If
                End If
            End If
            If _maxValue.Length > 0 Then
                If number > Val(_maxValue) Then
                    If MsgBox(String.Format("Are you sure the input value '{0}' is correct? Usually the value should less than {1}.", _textBox.Text, _maxValue), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Incorrect value?") <> MsgBoxResult.Yes Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub
    'Enter blank value by press Esc key
    Private Sub _textBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _textBox.KeyPress
        ' Backspace passes, Escape clears through Text, and any other key not in ALLOWED_CHARS is
        ' swallowed.
        e.Handled = False
        If e.KeyChar = Chr(Keys.Back) Then Exit Sub 'Backspace
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.Text = String.Empty
            Exit Sub
        End If
        If ALLOWED_CHARS.IndexOf(e.KeyChar.ToString) < 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub _textBox_Validated(sender As Object, e As EventArgs) Handles _textBox.Validated

        ' Reassigning through Text re-runs FormatData on the accepted entry: a typed "1,234"
        ' becomes "1234", or "1,234" again when the format is "N0".
        Text = _textBox.Text

    End Sub
#End Region

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub
#Region "Table operations"
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' Stores the normalised Value, so unparseable text is stored as an empty string.
        xb.Update(CategoryName, DataFieldName, Value, DataLock, Enabled)

    End Sub

    Public Overrides Sub VerifySettings(minValue As String, maxValue As String, maxLength As String, format As String, ByRef errMessage As String)
        ' Appends "name actual <> expected; " to errMessage for each mismatch; a MaxLength of
        ' 32767, the TextBox default, is not compared.
        MyBase.VerifySettings(minValue, maxValue, maxLength, format, errMessage)
        If XMinValue <> minValue Then errMessage = errMessage + $"MinValue {XMinValue} <> {minValue}; "
        If XMaxValue <> maxValue Then errMessage = errMessage + $"MaxValue {XMaxValue} <> {maxValue}; "
        If XMaxLength <> "32767" AndAlso XMaxLength <> maxLength Then errMessage = errMessage + $"MaxLength {XMaxLength} <> {maxLength}; "


    End Sub

#End Region
    Public Function Clone() As SNumericBox
        ' MemberwiseClone is shallow: the copy shares the same TextBox, caption and units objects
        ' with the original.
        Return DirectCast(MemberwiseClone(), SNumericBox)
    End Function
End Class
