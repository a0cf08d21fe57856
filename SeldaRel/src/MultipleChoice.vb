' Shows a multiple-choice question on a drawn form page as a set of check items, with an optional
' free-text "Other" box, and converts between the checked items and a pipe-separated answer
' string. Parse reads the element's XML into value and text lists, locations and Other-box
' settings, then ParseAnswers builds one AnswerItem per value. Draw calls PerformLayout, which
' places the items at their zoomed locations once per parse, and HitTest toggles items on clicks.
' SelectedAnswer, PopulateData and WriteData move the selection to and from stored data, while the
' _init flag keeps programmatic changes from raising SelectionChanged through the item click
' handler.
Imports System.Xml
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class MultipleChoice
    Inherits PageElement

    Public Enum AnswerItemStyle
        CheckBoxList = 0
        GridWithDropdown = 1
        GridWithTextbox = 2
    End Enum

    Public Enum LayoutStyles
        Grid = 0
        FreeStyle = 1
    End Enum

    ''' <summary>
    ''' Raised when a click on an answer item, a hit found by HitTest, or a changed Other text
    ''' changes the selection.
    ''' </summary>
    Public Event SelectionChanged As EventHandler

    Private ReadOnly _caption As SCaption
    ''' <summary>
    ''' Holds one position per answer item, by index. PerformLayout places item i at entry i, and
    ''' Offset shifts all of them.
    ''' </summary>
    Private ReadOnly _locations As New Locations
    ''' <summary>
    ''' Pipe-separated raw strings from the XML. _values supplies each item's stored value and
    ''' _texts its caption. Parse copies _texts into _values when no values are given.
    ''' </summary>
    Private ReadOnly _selectableAnswers As String
    Private _count As Short 'number of answer items
    Private _buttonStyle As CheckMaker.CheckMakerStyles
    Private ReadOnly _answerList As New List(Of AnswerItem)
    Private _values As String = String.Empty
    Private _texts As String = String.Empty
    Private _valuesParsed As Boolean = False
    ''' <summary>
    ''' Set while the selection is changed in code (SelectedAnswer setter, PopulateData,
    ''' ParseAnswers), so item clicks during that time do not raise SelectionChanged.
    ''' </summary>
    Private _init As Boolean
    ''' <summary>
    ''' Free-text box for answers that match no item value. It is added to Controls and shown only
    ''' when the XML gives an Other location or size.
    ''' </summary>
    Private WithEvents _otherText As TextBox
    Private _allowOther As Boolean
    Private _captionOther As String
    Private _locationOther As SZoomPoint
    Private _sizeOther As SZoomSize
    Private _fontOther As SZoomFont
    Private _valueOther As String
    Private _hasCaption As Boolean
    ''' <summary>
    ''' True when the last Parse turned the Other option on or off compared with the parse before
    ''' it.
    ''' </summary>
    Private _allowOtherChanged As Boolean
    Private _selectedAnswer As String
    Private _textVisible As Boolean

    ' ReSharper disable once MemberCanBeProtected.Global
    Public Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)

        ID = String.Empty

        _captionOther = "Other:"
        ' The box starts hidden with an empty size and location. Parse sizes it, places it and
        ' makes it visible only when _allowOther ends up True.
        _otherText = New TextBox
        With _otherText
            .Name = "OtherTextBox"
            .TabIndex = 1
            .Font = Control.DefaultFont
            .Location = New Point
            .Size = New Size()
            .Text = String.Empty
            .Visible = False
        End With
        _valueOther = String.Empty
        _locationOther = New SZoomPoint
        _sizeOther = New SZoomSize
        _fontOther = New SZoomFont(Font)

        _caption = New SCaption(baseFont, styles, category)
        _selectedAnswer = String.Empty
        _textVisible = True

        ' default to square button style
        _buttonStyle = CheckMaker.CheckMakerStyles.Square

    End Sub

    Public ReadOnly Property SelectableValues() As String
        Get
            Return _values
        End Get
    End Property

    Public ReadOnly Property OtherTextBox() As TextBox
        Get
            Return _otherText
        End Get
    End Property

    Public ReadOnly Property AllowOtherChanged() As Boolean
        Get
            Return _allowOtherChanged
        End Get
    End Property

    Public Overrides Property Description() As String
        Get
            ' Falls back from the explicit description to the caption text, then to the ID. For
            ' example, with no description and a caption "Age group", the caption text is
            ' returned.
            If MyBase.Description.Length > 0 Then
                Return MyBase.Description
            ElseIf _caption.HasText Then
                Return _caption.Text
            Else
                Return ID
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Description = value
        End Set
    End Property

    Public Overrides Function UpperLeftCorner() As Point
        ' Anchors the element at the caption when one has text. Otherwise it uses the vertical
        ' middle of the first answer: an item at (10, 40) with height 20 gives (10, 50).
        If _caption.HasText Then
            Return _caption.ZoomLocation
        ElseIf _answerList.Count > 0 Then
            Dim a = _answerList(0)
            Return New Point(a.Location.X, CInt((a.Location.Y) + (a.Height / 2)))
        Else
            Return ZoomLocation
        End If
    End Function

    Public Overrides Property Highlight() As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set(ByVal toHighlight As Boolean)
            MyBase.Highlight = toHighlight
            ' The caption is highlighted along with the element, which is why Draw adds the
            ' separate highlight marker only when there is no caption.
            _caption.Highlight = toHighlight
        End Set
    End Property

    Public Overrides Property Value As String
        ' an alias for SelectedAnswer
        Get
            Return SelectedAnswer
        End Get
        Set(ByVal selectedValue As String)
            SelectedAnswer = selectedValue
        End Set
    End Property

    Public Overrides ReadOnly Property Caption As String
        Get
            Return _caption.Text
        End Get
    End Property

    Public Overrides ReadOnly Property HasValue() As Boolean
        Get
            ' True if any item is checked, or if Other is allowed and its box holds text once
            ' trailing blanks are trimmed. An Other box holding only spaces does not count.
            Dim hasVal As Boolean
            For Each a As AnswerItem In _answerList
                If a.Checked Then
                    hasVal = True
                    Exit For
                End If
            Next a

            If Not hasVal _
            AndAlso _allowOther _
            AndAlso _otherText.Text.TrimEnd().Length > 0 Then
                hasVal = True
            End If

            Return hasVal
        End Get
    End Property

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal toReadOnly As Boolean)
            MyBase.ReadOnly = toReadOnly
            ' Read-only state is pushed to every current item and to the Other box. Items created
            ' by a later Parse take the Enabled state in ParseAnswers, but this loop does not
            ' reach them.
            For Each a As AnswerItem In _answerList
                a.ReadOnly = toReadOnly
            Next a

            If _allowOther Then
                _otherText.ReadOnly = toReadOnly
            End If
        End Set
    End Property

    Public Property SelectedAnswer() As String
        Get
            ' Joins the values of checked items in list order with "|", then appends the Other
            ' text when it is not blank. For example, A and C checked with Other "red" give
            ' "A|C|red". The Other text is appended as typed, without trimming.
            Dim answer = String.Empty

            For Each a As AnswerItem In _answerList
                If a.Checked Then
                    If answer.Length = 0 Then
                        answer = a.Value
                    Else
                        answer += "|" + a.Value
                    End If
                End If
            Next a

            If _allowOther Then
                If _otherText.Text.Trim.Length > 0 Then
                    If answer.Length = 0 Then
                        answer = _otherText.Text
                    Else
                        answer += "|" + _otherText.Text
                    End If
                End If
            End If

            Return answer
        End Get
        Set(ByVal selectedValue As String)
            ' value can come in with multiple items separated by "|"
            ' -- IMPORTANT --
            ' Do _NOT_ clear the _otherText.Text field unless it's been changed by the
            ' evaluate function!  leave it alone for values coming from the data base.
            _init = True
            ' ClearData unchecks every item and, when Other is allowed, empties the Other box
            ' before the new value is applied. An empty value therefore just clears the selection.
            ClearData()

            If selectedValue.Length > 0 Then
                ' Each part is matched case-insensitively against item values. For "a|xyz|qq" with
                ' an item "A", A is checked and notFound becomes "xyz; qq".
                Dim answers = selectedValue.Split("|"c)
                Dim notFound = String.Empty
                For Each answer In answers
                    Dim a = FindItemByValue(answer)
                    If a Is Nothing Then ' didn't find it!
                        If notFound.Length = 0 Then
                            notFound = answer
                        Else
                            notFound += "; " & answer
                        End If
                    Else
                        a.Checked = True
                    End If
                Next answer

                ' we didn't find a match - set the "Other" option if possible
                If notFound.Length > 0 Then
                    ' Unmatched parts go to any item whose value is "Other" or "Other:", ignoring
                    ' case. That item is checked and the Other box gets the joined text. With no
                    ' such item, the unmatched parts are dropped.
                    For Each a As AnswerItem In _answerList
                        If String.Compare(a.Value, "Other", ignoreCase:=True) = 0 _
                        Or String.Compare(a.Value, "Other:", ignoreCase:=True) = 0 Then
                            a.Checked = True
                            _otherText.Text = notFound
                        End If
                    Next a
                End If
            End If
            _init = False
        End Set
    End Property

    Public Overrides Property Code() As String
        Get
            ' With a caption, the caption's code is reported. Parse copies the element's own code
            ' into the caption when the caption has none.
            If _hasCaption Then
                Return _caption.Code
            Else
                Return MyBase.Code
            End If
        End Get
        Set(ByVal value As String)
            MyBase.Code = value
            _caption.Code = value
        End Set
    End Property

    Public ReadOnly Property Count
        Get
            Return _answerList.Count
        End Get
    End Property

    Public ReadOnly Property AllowOther() As Boolean
        Get
            Return _allowOther
        End Get
    End Property

    Public Overrides Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal toEnable As Boolean)
            ' Enabled state is pushed to every current item and to the Other box when it exists.
            MyBase.Enabled = toEnable
            For Each a As AnswerItem In _answerList
                a.Enabled = toEnable
            Next a

            If _allowOther Then
                _otherText.Enabled = toEnable
            End If
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal newColor As Color)
            MyBase.ForeColor = newColor
            For Each a As AnswerItem In _answerList
                a.ForeColor = newColor
            Next a

            If _allowOther Then
                _otherText.ForeColor = newColor
            End If
        End Set
    End Property

    Public Property TextVisible() As Boolean
        Get
            Return _textVisible
        End Get
        Set(ByVal toShow As Boolean)
            ' Stores the flag and applies it to existing items. Items created later by
            ' ParseAnswers start with their captions visible, whatever this flag holds.
            _textVisible = toShow
            If _answerList IsNot Nothing Then
                For Each a As AnswerItem In _answerList
                    a.CaptionVisible = toShow
                Next a
            End If
        End Set
    End Property

    Public Property ButtonStyle() As CheckMaker.CheckMakerStyles
        Get
            Return _buttonStyle
        End Get
        Set(ByVal newStyle As CheckMaker.CheckMakerStyles)
            ' Stored so that ParseAnswers gives new items this style, and applied at once to
            ' existing items.
            _buttonStyle = newStyle
            If _answerList IsNot Nothing Then
                For Each a As AnswerItem In _answerList
                    a.Style = newStyle
                Next a
            End If
        End Set
    End Property

    Public Overrides Function GetElementValue() As String
        Return Me.SelectedAnswer
    End Function

    Public Overrides Sub Parse(xNode As XmlNode)
        ' Caption, Other flag, values, texts and answer locations are reset before reading, so a
        ' re-parse does not keep old settings. The locations keep the element's offset.
        _caption.Clear()
        ' Other is switched off before reading. It comes back on only if a locationother or
        ' sizeother setting appears in this node.
        _hasCaption = False
        _locations.Clear()
        _locations.Offset = Offset

        Dim oldAllowOther As Boolean = _allowOther
        _allowOther = False

        _values = String.Empty
        _texts = String.Empty

        ' The base class parses shared settings first. Attributes are read next, then child
        ' elements, so a child element such as values overrides an attribute of the same name.
        MyBase.Parse(xNode)

        For Each item As XmlAttribute In xNode.Attributes
            ParseAttribute(item.Name, item.Value.ToString)
        Next item

        For Each item As XmlNode In xNode.ChildNodes

            If item.NodeType = XmlNodeType.Element Then
                ' Element names are matched in lower case. Both caption and label fill the same
                ' caption object, and every other element's inner text goes through the attribute
                ' parser.
                Select Case item.Name.ToLower
                    Case "caption"
                        ' treat the caption differently
                        ' the caption "CLASS" is different
                        _caption.Parse(item)
                        _hasCaption = True
                    Case "label"
                        ' since version 2.0 the caption is in a "label" node
                        _caption.Parse(item)
                        _hasCaption = True
                    Case Else
                        ParseAttribute(item.Name, item.InnerText)
                End Select
            End If
        Next item

        ' If no texts were given, the node's own text is used instead, without the text of its
        ' child elements.
        Dim ownText As String = String.Concat(xNode.ChildNodes.OfType(Of XmlText)().Select(Function(n) n.Value))
        ' The fallback text is used only when no texts were set and it does not begin with "<".
        If _texts.Length = 0 AndAlso Not ownText.StartsWith("<") Then
            _texts = ownText
        End If

        ' we need to know if allowOther was changed
        ' if it has then the bitmap needs to be regenerated
        _allowOtherChanged = (oldAllowOther <> _allowOther)

        ' When no values are given, the texts become the values, so each item stores its own
        ' caption text as its value.
        If _values.Length = 0 Then
            _values = _texts
        End If
        ' Items are rebuilt before PostParse and before the zoom and color steps below, which work
        ' on the new list.
        ParseAnswers(_texts, _values)

        MyBase.PostParse()

        ' The Other box is sized and placed from the zoomed settings and named after the element
        ' ID.
        If _allowOther Then
            _fontOther.BuildZoomFont()
            _locationOther.BuildZoomLocation()
            _sizeOther.BuildZoomSize()
            _otherText.Name = String.Format("{0}OtherTextBox", ID)
            _otherText.Font = _fontOther.ZoomFont
            _otherText.Location = _locationOther.ZoomLocation
            _otherText.Size = _sizeOther.ZoomSize
            _otherText.Visible = True
            _otherText.Enabled = Enabled
            Controls.Add(_otherText)
        End If

        _locations.BuildZoomLocations()

        ' set the foreColor of the answerItems
        For Each a As AnswerItem In _answerList
            a.BackColor = BackColor
            a.ForeColor = ForeColor
        Next a

        If _hasCaption Then
            If _caption.Code.Length = 0 Then
                _caption.Code = MyBase.Code
            End If
        End If

    End Sub

    Private Sub ParseAttribute(name As String, value As String)
        Select Case name.ToLower
            Case "values"
                ' Only keys in this list are read. Unknown names are ignored, and a later key with
                ' the same name overwrites an earlier one.
                _values = value.ToString
            Case "texts", "text"
                _texts = value.ToString
            Case "locations"
                _locations.Parse(value.ToString)
            Case "location", "location2"
                ' here we have to handle both styles of location
                ' A ";" or "^" after the first character marks a list of locations. Anything else
                ' is added as a single location.
                If (value.IndexOf(";") > 0) Or (value.IndexOf("^") > 0) Then
                    _locations.Parse(value)
                Else
                    _locations.AddLocation(value)
                End If
            Case "locationother"
                _locationOther.Parse(value.ToString)
                ' Giving either an Other location or an Other size is enough to turn the Other
                ' option on. Fontother alone does not turn it on.
                _allowOther = True
            Case "sizeother"
                _sizeOther.Parse(value.ToString)
                _allowOther = True
            Case "fontother"
                _fontOther.Parse(value.ToString)
            Case "buttonstyle"
                ' Any value other than "Square" (ignoring case) selects the circle style.
                If String.Compare(value, "Square", ignoreCase:=True) = 0 Then
                    Me.ButtonStyle = CheckMaker.CheckMakerStyles.Square
                Else
                    Me.ButtonStyle = CheckMaker.CheckMakerStyles.Circle
                End If
        End Select
    End Sub

    Private Sub ParseAnswers(texts As String, values As String)
        ' parse a string like "text1|text2|...|textN"
        ' and a string like "value1|value2|...|valueN"
        ' populate the options list for the drop down list
        ' if "values" is empty then use the textList as the value also

        _answerList.Clear() ' refresh - just in case

        _init = True
        If values.Length > 0 Then
            ' The item count comes from the values. Missing texts give empty captions: values
            ' "1|2|3" with texts "Yes|No" leave item 3 with no text. Extra texts are ignored. More
            ' than 32767 values overflow the Short conversion.
            Dim valueList = values.Split("|"c)
            Dim textList = texts.Split("|"c)

            _count = CShort(valueList.Count)

            For i As Integer = 0 To _count - 1
                Dim a As New AnswerItem(Font, _buttonStyle) With {.Value = valueList(i)}
                If i < textList.Count Then
                    a.Text = textList(i).Trim
                Else
                    a.Text = String.Empty
                End If
                a.ForeColor = ForeColor
                a.Checked = False
                ' Score is the item's zero-based position in the values list.
                a.Score = CShort(i)
                a.CaptionVisible = True
                a.Enabled = Enabled
                ' Each item's click is routed to AnswerItem_DataChange, which forwards it as
                ' SelectionChanged unless _init is set.
                AddHandler a.Click, AddressOf AnswerItem_DataChange
                _answerList.Add(a)
            Next i
        Else
            _count = 0
        End If

        ' Clearing LayoutComplete makes the next Draw place the new items through PerformLayout.
        LayoutComplete = False

        _init = False
    End Sub

    Private Sub AnswerItem_DataChange(sender As Object, e As EventArgs)
        If Not _init Then
            ' init = true during initial build of the form and also
            ' during PopulateData()
            RaiseEvent SelectionChanged(Me, e)
        End If
    End Sub

    Private Function PerformLayout(canvas As Graphics) As Boolean
        'layout manager is always called for each control object just before drawing it to the screen.
        'This routine is where the first-time layout calculations are performed.
        'Layout will be performed once and then not repeated.

        If _locations Is Nothing Then
            Return False
        End If

        If LayoutComplete = False Then
            ' Item i goes to location i. Items beyond the parsed locations are put at (0, 0). For
            ' example, with four values and three locations, the fourth item sits at the origin.
            For i As Integer = 0 To _answerList.Count - 1
                With _answerList(i)
                    .Font = ZoomFont
                    If i < _locations.Count Then
                        .Location = _locations.ZoomLocationAt(CShort(i))
                    Else
                        .Location = New Point(0, 0)
                    End If
                End With
            Next i

            If _allowOther Then
                _fontOther.BuildZoomFont()
                _locationOther.BuildZoomLocation()
                _sizeOther.BuildZoomSize()

                _otherText.Font = _fontOther.ZoomFont
                _otherText.Location = _locationOther.ZoomLocation
                _otherText.Size = _sizeOther.ZoomSize
            End If

            ' all layout actions are complete
            LayoutComplete = True
        End If

        Return True

    End Function

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)

        ' canvas is the graphics object that will be drawn to

        If PerformLayout(canvas) Then

            ' draw caption
            If _hasCaption Then
                If Mandatory Then
                    _caption.MandatoryMark = True
                Else
                    _caption.MandatoryMark = False
                End If
                _caption.CodeVisible = CodeVisible

                _caption.Draw(canvas, drawMode)
            Else
                ' if it has a caption then the caption was already rendered highlighted
                If Highlight Then
                    DrawHighlightMarker(canvas)
                End If
            End If

            ' draw buttons
            For i As Integer = 0 To _count - 1
                _answerList(i).Draw(canvas, drawMode)
            Next i

            ' draw other text box - done automatically

        End If

    End Sub

    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        ' tests for a hit on any of the elements
        ' and invokes the needed action

        ' selectionElement: due to analysis of click - highlight caption - immediately 
        ' redraw the caption but do not set the form to be dirty

        If Me.Enabled And Not [ReadOnly] Then
            ' Checks the items in order and toggles the first hit, so several items can be checked
            ' at once. This raises SelectionChanged directly, outside the _init check, and stops
            ' testing.
            For i As Integer = 0 To _count - 1
                If _answerList(i).HitTest(location) Then
                    _answerList(i).Checked = Not (_answerList(i).Checked)
                    RaiseEvent SelectionChanged(Me, New EventArgs)
                    Return True
                End If
            Next i
        End If

        ' The caption is tested only when the caller asks for caption hits and a caption exists.
        ' After that, the base element's own hit test is used.
        If (hitOnCaption And _hasCaption) AndAlso _caption.HitTest(location, hitOnCaption) Then
            Return True
        ElseIf MyBase.HitTest(location, hitOnCaption) Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub ZoomElement()
        ' Recomputes zoomed geometry for the caption, the answer locations and the Other box after
        ' a zoom change.
        MyBase.ZoomElement()
        If _hasCaption Then
            _caption.ZoomElement()
        End If
        _locations.BuildZoomLocations()

        If _allowOther Then
            _fontOther.BuildZoomFont()
            _locationOther.BuildZoomLocation()
            _sizeOther.BuildZoomSize()
            _otherText.Font = _fontOther.ZoomFont
            _otherText.Location = _locationOther.ZoomLocation
            _otherText.Size = _sizeOther.ZoomSize
        End If
    End Sub
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' Stores the same pipe-joined string that SelectedAnswer returns.
        xb.Update(CategoryName, DataFieldName, SelectedAnswer, DataLock, Enabled)
    End Sub

    Private Sub _otherText_Validated(sender As Object, e As EventArgs) Handles _otherText.Validated
        If _allowOther Then
            ' SelectionChanged is raised only when the validated text differs from the last text
            ' recorded here. Repeated validation without edits stays silent.
            If _otherText.Text <> _valueOther Then
                RaiseEvent SelectionChanged(Me, e)
                _valueOther = _otherText.Text
            End If
        End If
    End Sub

    Public Overrides Sub SetElementValue(value As String)
        Me.SelectedAnswer = value
    End Sub
    Public Overrides Property Offset As Point
        Get
            Return MyBase.Offset
        End Get
        Set(value As Point)
            MyBase.Offset = value
            ' The offset is passed to the answer locations and the Other location so their zoomed
            ' positions move with the element.
            _locations.Offset = value
            _locationOther.Offset = value
        End Set
    End Property

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub
    Public Overrides ReadOnly Property OptionValues As String
        Get
            ' Returns the raw pipe-separated texts, not the values.
            Return _texts
        End Get
    End Property

    Public Sub ClearData()
        ' Uses _count from the last ParseAnswers, which equals the number of items it built.
        For i As Integer = 0 To _count - 1
            _answerList(i).Checked = False
        Next i
        If _allowOther Then
            _otherText.Text = String.Empty
        End If
    End Sub

    Public Sub PopulateData(ByVal table As DalviZo.STable)
        'Explanation: Data value is matched to the values array and checked if found.
        'If the value is not found then the "Other" checkbox is checked and the
        'data value is placed into the accompanying text box

        _init = True
        Me.ClearData()

        ' create array from table
        Dim noMatch As String = String.Empty
        ' Only the first column of each row is used. Missing rows, rows with no columns and empty
        ' values are skipped, and each remaining value is matched case-insensitively.
        For i As Integer = 0 To table.RowCount - 1
            Dim row As DalviZo.SDataRow = table.GetRow(i)
            If row IsNot Nothing Then
                If row.Count > 0 Then
                    Dim value As String = row.GetItem(0).Value
                    If value.Length > 0 Then
                        Dim answer As AnswerItem = FindItemByValue(value)
                        If answer Is Nothing Then ' didn't find it!
                            If noMatch.Length = 0 Then
                                noMatch = value
                            Else
                                noMatch &= "; " & value
                            End If
                        Else
                            answer.Checked = True
                        End If
                    End If
                End If
            End If
        Next i

        If noMatch.Length > 0 Then
            ' As in the SelectedAnswer setter, unmatched values joined with "; " go into the Other
            ' box and tick an item valued "Other" or "Other:". With no such item they are dropped.
            For Each a As AnswerItem In _answerList
                If String.Compare(a.Value, "Other", ignoreCase:=True) = 0 _
                Or String.Compare(a.Value, "Other:", ignoreCase:=True) = 0 Then
                    a.Checked = True
                    _otherText.Text = noMatch
                End If
            Next
        End If

        _init = False

    End Sub
    Private Function FindItemByValue(ByVal value As String) As AnswerItem
        ' Returns the first item whose value matches, ignoring case. With duplicate values, later
        ' items are never found. It returns Nothing when there is no match.
        For Each answer As AnswerItem In _answerList
            If String.Compare(answer.Value, value, ignoreCase:=True) = 0 Then
                Return answer
            End If
        Next answer
        Return Nothing
    End Function

End Class
