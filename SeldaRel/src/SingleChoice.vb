''' <summary>
''' A single-choice question whose answers, layout and styles come from the design file. With
''' AllowOther, the last answer is paired with a free-text box.
''' </summary>
Public Class SingleChoice
    Inherits PageElement
    Public Event SelectionChanged As EventHandler

#Region " Attributes for SingleChoice "
    Private _caption As SCaption
    Private _hasCaption As Boolean
    Private _locations As New Locations
    Private _selectableAnswers As String
    Private _count As Short
    Private _buttonStyle As CheckMaker.CheckMakerStyles
    Private _textVisible As Boolean
    Private _answerList As New List(Of AnswerItem)
    Private _values As String = String.Empty
    Private _texts As String = String.Empty
    Private _valuesParsed As Boolean = False
    Private _init As Boolean
    Private WithEvents _otherText As New TextBox()
    Private _allowOther As Boolean
    Private _captionOther As String = "Other:"
    Private _locationOther As SZoomPoint
    Private _sizeOther As SZoomSize
    Private _fontOther As SZoomFont
    Private _selectedAnswer As String
    Private _selectedIndex As Short
    Private _valueOther As String
    Private _allowOtherChanged As Boolean

    ''' <summary>
    ''' Initializes a new instance of the SingleChoice class
    ''' </summary>
    ''' <param name="baseFont">Default font for the SingleChoice</param>
    ''' <param name="styles">Styles collection for the SingleChoice</param>
    ''' <param name="category">Category of the SingleChoice</param>
    ''' <remarks>Use this constructor to create a SingleChoice when parsing</remarks>
    Public Sub New(baseFont As Font, styles As Styles, category As String)
        MyBase.New(baseFont, styles, category)
        _otherText.Name = "OtherTextBox"
        _otherText.TabIndex = 1
        _otherText.Font = Control.DefaultFont
        _otherText.Location = New Point()
        _otherText.Size = New Size()
        _otherText.Text = String.Empty
        ' The other box stays hidden until Parse finds LocationOther or SizeOther.
        _otherText.Visible = False
        _valueOther = String.Empty
        _locationOther = New SZoomPoint()
        _sizeOther = New SZoomSize()
        _fontOther = New SZoomFont(Me.Font)
        _selectedAnswer = String.Empty
        _textVisible = True
        _caption = New SCaption(baseFont, styles, String.Empty)
        ' A value of -1 means no answer is selected.
        _selectedIndex = -1
        _buttonStyle = CheckMaker.CheckMakerStyles.Circle
    End Sub
    ''' <summary>
    ''' Gets the TextBox of other element
    ''' </summary>
    ''' <value>OtherTextBox of TextBox type</value>
    ''' <returns>NonZoomed OtherTextBox</returns>
    Public ReadOnly Property OtherTextBox() As TextBox
        Get
            Return _otherText
        End Get
    End Property
    ''' <summary>
    ''' Gets a Boolean valued to indicate that AllowOther property is changed or not from designer file.
    ''' </summary>
    ''' <returns>True if AllowOther propery is changed during design file is being parsed. Otherwise, False</returns>
    Public ReadOnly Property AllowOtherChanged As Boolean
        Get
            Return _allowOtherChanged
        End Get
    End Property
    ''' <summary>
    ''' Gets a String value representing the selectable Values of the SingleChoice.
    ''' </summary>
    ''' <value>A String value indicating the selectable Values. Empty string if no Values.</value>
    ''' <returns>Content of the 'Values='' attibute in the Design file</returns>
    Public ReadOnly Property SelectableValues As String
        Get
            Return _values
        End Get
    End Property
    ''' <summary>
    ''' Gets and Sets Description to be used by Proctor to navigate across the page elements.
    ''' </summary>
    ''' <value>Contains the Description to be used by Proctor</value>
    ''' <returns>Contains the Description to be used by Proctor. If Proctor indicator is not explicitly specified in the Design file, then the caption is returned.</returns>
    Public Overrides Property Description() As String
        Get
            ' An explicit description wins, then the caption text, then the element ID.
            If MyBase.Description().Length > 0 Then
                Return MyBase.Description()
            ElseIf _caption.HasText Then
                Return _caption.Text
            Else
                Return Me.ID
            End If
        End Get
        Set(value As String)
            MyBase.Description() = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the upper left point coordinate of the Option
    ''' </summary>
    ''' <returns>the upper left point of the Option</returns>
    Public Overrides Function UpperLeftCorner() As Point
        If _caption.HasText Then
            Return _caption.ZoomLocation
        ElseIf _answerList.Count > 0 Then
            ' Without a caption, the corner is the first answer's left edge at its vertical
            ' middle. For Y 100 and Height 15, the half gives 107.5, which becomes 108 when the
            ' Point is built.
            Return New Point(_answerList(0).Location.X,
                             _answerList(0).Location.Y + _answerList(0).Height / 2)
        Else
            Return Me.ZoomLocation
        End If
    End Function

    ''' <summary>
    ''' Gets and Sets the Highlight status of the SingleChoice
    ''' </summary>
    ''' <value>True to highlight the SingleChoice. False to remove the highlightment</value>
    ''' <returns>True if SingleChoice has been highlighted. Otherwise, False</returns>
    Public Overrides Property Highlight() As Boolean
        Get
            Return MyBase.Highlight()
        End Get
        Set(value As Boolean)
            MyBase.Highlight() = value
            _caption.Highlight = value
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the selected Value.
    ''' </summary>
    ''' <value>a String containing the selected values. Empty String if not selected any values</value>
    ''' <returns>Selected value</returns>
    Public Overrides Property Value() As String
        Get
            Return Me.SelectedAnswer
        End Get
        Set(value As String)
            Me.SelectedAnswer = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the Caption of the SingleChoice
    ''' </summary>
    ''' <returns>A String containing the Caption text if SingleChoice has Caption. Otherwise, empty String</returns>
    Public Overrides ReadOnly Property Caption() As String
        Get
            Return _caption.Text
        End Get
    End Property
    ''' <summary>
    ''' Check if the SingleChoice is selected or not
    ''' </summary>
    ''' <value>True if SingleChoice is selected. Otherwise, False</value>
    ''' <returns>True if SingleChoice has been selected. Otherwise, False</returns>
    Public Overrides ReadOnly Property HasValue As Boolean
        Get
            ' The other slot with an empty box counts as no value.
            Return Me.SelectedAnswer.Length > 0
        End Get
    End Property
    ''' <summary>
    ''' Gets or Sets the ReadOnly value to indicates that the SingleChoice is an input field which value cannot be modified.
    ''' </summary>
    ''' <value>True to indicates that the SingleChoice is a read only element. Otherwise, False</value>
    ''' <returns>True if SingleChoice is a read only element. Otherwise, False</returns>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
            For Each pointer As AnswerItem In _answerList
                pointer.ReadOnly = value
            Next
            If _allowOther Then
                _otherText.ReadOnly = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the selected value.
    ''' </summary>
    ''' <value>selected value to check</value>
    ''' <returns>selected Value</returns>
    Public Property SelectedAnswer As String
        Get
            Dim value As String = String.Empty
            ' When AllowOther is on, the last answer built from the design file is the "other"
            ' slot, so selecting it returns the text typed into the other box instead of that
            ' answer's own Value. An index outside 0 to Count - 1, including -1, returns an empty
            ' string.
            If Me.Count > 0 AndAlso _selectedIndex >= 0 AndAlso _selectedIndex < Me.Count Then
                If _allowOther Then
                    If _selectedIndex = Me.Count - 1 Then
                        value = _otherText.Text
                    Else
                        value = _answerList(_selectedIndex).Value
                    End If
                Else
                    value = _answerList(_selectedIndex).Value
                End If
            End If
            Return value
        End Get
        Set(value As String)
            Dim index As Short = -1
            If Me.Count >= 0 Then
                For i As Object = 0 To Me.Count - 1
                    ' Matching ignores case, and when values repeat the first match wins.
                    If String.Compare(value, _answerList(i).Value, True) = 0 Then
                        index = i
                        Exit For
                    End If
                Next
            End If
            ' A value that matches no answer can only be kept through the other box, which needs
            ' AllowOther and a non-empty value. Otherwise the index stays -1 and any current
            ' selection is cleared.
            If index = -1 Then
                If _allowOther And value.Length > 0 Then
                    index = Me.Count - 1
                    _otherText.Text = value
                    _otherText.Enabled = True
                    _valueOther = value
                End If
            Else
                ' A value that matches a listed answer discards any text left in the other box, so
                ' it is not stored alongside the chosen answer.
                If _otherText.Text.Length > 0 Then
                    _otherText.Text = String.Empty
                    _valueOther = String.Empty
                End If
                If _otherText.Enabled Then
                    _otherText.Enabled = False
                End If
            End If
            Me.SelectedIndex() = index
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the Code property of the SingleChoice
    ''' </summary>
    ''' <value>A String containing the Code property</value>
    ''' <returns>A String containing the SingleChoice's code. Or the Code of the Caption if the SingleChoice has Caption</returns>
    Public Overrides Property Code() As String
        Get
            ' The caption's code is reported only when a caption was parsed. Setting the code
            ' writes both so they stay equal.
            If _hasCaption Then
                Return _caption.Code
            Else : Return MyBase.Code
            End If
        End Get
        Set(value As String)
            MyBase.Code = value
            _caption.Code = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the number of answers inside the SingleChoice
    ''' </summary>
    ''' <value>The number of answers</value>
    ''' <returns>The number of answers inside the SingleChoice</returns>
    Public ReadOnly Property Count() As Object
        Get
            Return _answerList.Count
        End Get
    End Property
    ''' <summary>
    ''' Gets the Boolean AllowOther property
    ''' </summary>
    ''' <returns>'AllowOther' property of PTW file format; as boolean</returns>
    Public ReadOnly Property AllowOther As Boolean
        Get
            Return _allowOther
        End Get
    End Property
    ''' <summary>
    ''' Gets and Sets the Enabled property
    ''' </summary>
    ''' <value>A Boolean to indicate whether the SingleChoice is enable of not.</value>
    ''' <returns>'Enabled' value of PTW file format; as boolean</returns>
    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            For Each pointer As AnswerItem In _answerList
                pointer.Enabled = value
            Next
            If _allowOther Then
                ' Enabling the element re-enables the other box only while the other slot is
                ' selected. Disabling always disables it.
                If value Then
                    If _selectedIndex = Me.Count - 1 Then
                        _otherText.Enabled = value
                    End If
                Else
                    _otherText.Enabled = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the ForeColor property
    ''' </summary>
    ''' <value>A System.Drawing.Color containing the value of the ForeColor property</value>
    ''' <returns>A System.Drawing.Color containing the value of the ForeColor property</returns>
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.ForeColor() = Value
            For Each pointer As AnswerItem In _answerList
                pointer.ForeColor = Value
            Next
            If _allowOther Then
                _otherText.ForeColor = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the index of the answer being selected
    ''' </summary>
    ''' <value>A Short indicating the index of the answer being selected.</value>
    ''' <returns>The index of the answer being selected</returns>
    Public Property SelectedIndex() As Short
        Get
            Return _selectedIndex
        End Get
        Set(value As Short)
            ' An out-of-range value is stored as given. No answer gets checked, and SelectedAnswer
            ' then returns an empty string.
            _selectedIndex = value
            Dim changed As Boolean
            ' Only checking an answer that was not checked before counts as a change. Clearing
            ' with -1 or reselecting the same answer raises no SelectionChanged.
            For i As Integer = 0 To _answerList.Count - 1
                If i = value Then
                    If Not _answerList(i).Checked Then
                        changed = True
                        _answerList(i).Checked = True
                    End If
                Else
                    If _answerList(i).Checked Then
                        _answerList(i).Checked = False
                    End If
                End If
            Next
            If _allowOther Then
                ' Entering the other slot enables the box and moves focus to it. Leaving the slot
                ' disables the box and drops its text, so going back to it starts empty.
                If _selectedIndex = Me.Count - 1 Then
                    If Not _otherText.Enabled Then
                        _otherText.Enabled = True
                        _otherText.Focus()
                    End If
                Else
                    If _otherText.Enabled Then
                        _otherText.Enabled = False
                    End If
                    If _otherText.Text.Length > 0 Then
                        _otherText.Text = String.Empty
                        _valueOther = String.Empty
                    End If
                End If
            End If
            If changed Then
                RaiseEvent SelectionChanged(Me, New EventArgs())
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets the '''TextVisible''' property
    ''' </summary>
    ''' <value>A Boolean indicating whether the '''TextVisible''' property is set for '''SingleChoice'''. True if '''TextVisible''' property is set. Otherwise, set to False</value>
    ''' <returns> A Boolean value to indicating whether the '''TextVisible''' property is set for '''AnswerItem'''. True if '''TextVisible''' property is set. Otherwise, set to False</returns>
    ''' <remarks>this property shows/hides Text for all AnswerItems used by the class</remarks>
    Public Property TextVisible As Boolean
        Get
            Return _textVisible
        End Get
        Set(value As Boolean)
            _textVisible = value
            If _answerList IsNot Nothing Then
                ' Only answers that already exist are updated here. Answers built later read the
                ' stored setting.
                For Each ptw As AnswerItem In _answerList
                    ptw.CaptionVisible = value
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets and Sets display style of the SingleChoice
    ''' </summary>
    ''' <value>contains the display style of the SingleChoice</value>
    ''' <returns>A CheckMaker.CheckMakerStyles containing the display style value of the SingleChoice.</returns>
    Public Property ButtonStyle As CheckMaker.CheckMakerStyles
        Get
            Return _buttonStyle
        End Get
        Set(value As CheckMaker.CheckMakerStyles)
            _buttonStyle = value
            If _answerList IsNot Nothing Then
                For Each ptw As AnswerItem In _answerList
                    ptw.Style = value
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets the current selected value of the SingleChoice.
    ''' </summary>
    ''' <returns>A String containing the selected value of the SingleChoice</returns>
    Public Overrides Function GetElementValue() As String
        Return Me.SelectedAnswer
    End Function
    ''' <summary>
    ''' Parses a XmlNode
    ''' </summary>
    ''' <param name="xNode">The XmlNode conatining the markup code of the SingleChoice. This parameter is set by SeldaRel Control.</param>
    Public Overrides Sub Parse(xNode As Xml.XmlNode)
        ' Every setting read from the design file is reset first, so parsing again does not carry
        ' values over from an earlier node.
        _caption.Clear()
        Me.ButtonStyle = CheckMaker.CheckMakerStyles.Circle
        _textVisible = True
        ' The AllowOther setting from any earlier parse is kept so AllowOtherChanged can report
        ' whether this node turned it on or off.
        Dim allowOtherValue = _allowOther
        _allowOther = False
        _hasCaption = False
        _texts = String.Empty
        _values = String.Empty
        ' The answer locations keep the element's offset.
        _locations.Clear()
        _locations.Offset = Offset

        MyBase.Parse(xNode)

        ' Attributes are read before child elements, so a child element with the same name as an
        ' attribute overrides it.
        For Each xAttr As Xml.XmlAttribute In xNode.Attributes
            ParseAttribute(xAttr.Name, xAttr.Value.ToString)
        Next

        For Each childNode As Xml.XmlNode In xNode.ChildNodes
            If childNode.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case childNode.Name.ToLower
                    Case "caption", "label"
                        _caption.Parse(childNode)
                        ' The caption takes the element's code as known at this point. A caption
                        ' code still empty after parsing is filled in further down.
                        _caption.Code = Me.Code()
                        _caption.CodeVisible = Me.CodeVisible()
                        _hasCaption = True
                    Case Else
                        ParseAttribute(childNode.Name, childNode.InnerText)
                End Select
            End If
        Next

        ' Plain inner text is the last source for the answer texts. It is used only when neither a
        ' Texts attribute nor a child element supplied them. The text of child elements is not part
        ' of it.
        Dim ownText As String = String.Concat(xNode.ChildNodes.OfType(Of System.Xml.XmlText)().Select(Function(n) n.Value))
        If _texts.Length = 0 AndAlso Not ownText.StartsWith("<") Then
            _texts = ownText
        End If

        MyBase.PostParse()

        _allowOtherChanged = (allowOtherValue <> _allowOther)

        ' Without Values, the display texts double as the stored values.
        If _values.Length = 0 Then
            _values = _texts
        End If
        ParseAnswers(_texts, _values)
        _locations.BuildZoomLocations()
        If _allowOther Then
            _fontOther.BuildZoomFont()
            _locationOther.BuildZoomLocation()
            _sizeOther.BuildZoomSize()
            ' The box name includes the element ID, so each element's other box gets its own name.
            _otherText.Name = String.Format("{0}OtherTextBox", Me.ID)
            _otherText.Font = _fontOther.ZoomFont
            _otherText.Location = _locationOther.ZoomLocation
            _otherText.Size = _sizeOther.ZoomSize
            _otherText.Visible = True
            Me.Controls.Add(_otherText)
        End If

        For Each pointer As AnswerItem In _answerList
            pointer.BackColor = Me.BackColor
            pointer.ForeColor = Me.ForeColor
        Next

        If _hasCaption AndAlso _caption.Code.Length = 0 Then
            _caption.Code = MyBase.Code()
        End If
        ' This runs last, after the answers exist, so the default value can be matched against
        ' them. A default that matches no answer goes into the other box when AllowOther is on.
        Me.SelectedAnswer = DefaultValue
    End Sub
    ''' <summary>
    ''' Parses a XmlAttribute
    ''' </summary>
    ''' <param name="name">A String containing name of a XmlAttribute</param>
    ''' <param name="value">A String containing value of a XmlAttribute</param>
    Private Sub ParseAttribute(ByVal name As String, value As String)
        Dim nameLower As String = name.ToLower
        Select Case nameLower
            Case "buttonstyle"
                ' Any value other than Square, in any case, falls back to Circle.
                If String.Compare(value, "Square", True) = 0 Then
                    Me.ButtonStyle = CheckMaker.CheckMakerStyles.Square
                Else
                    Me.ButtonStyle = CheckMaker.CheckMakerStyles.Circle
                End If
            Case "captionvisible", "textvisible"
                ' Setting the field is enough here because ParseAnswers later reads it for each
                ' new answer.
                _textVisible = ParseTrueFalse(value)
            Case "location", "location2"
                ' A semicolon or caret after the first character marks a list of locations.
                ' Anything else is added as one more location, so repeated Location entries add
                ' up.
                If value.IndexOf(";") > 0 Or value.IndexOf("^") > 0 Then
                    _locations.Parse(value)
                Else
                    _locations.AddLocation(value)
                End If
            Case "locations"
                _locations.Parse(value)
            Case "texts", "text"
                _texts = value.ToString
            Case "values"
                _values = value.ToString
            Case "locationother"
                _locationOther.Parse(value)
                ' Only LocationOther or SizeOther turn on the other answer. FontOther alone only
                ' sets its font.
                _allowOther = True
            Case "sizeother"
                _sizeOther.Parse(value)
                _allowOther = True
            Case "fontother"
                _fontOther.Parse(value)
        End Select
    End Sub

    ''' <summary>
    ''' Parses AnswerTexts and AnswerValues to a collection of AnswerItem
    ''' </summary>
    ''' <param name="texts">A string containing Texts</param>
    ''' <param name="values">A string containing Values</param>
    Private Sub ParseAnswers(ByVal texts As String, ByVal values As String)
        _answerList.Clear()
        ' While this flag is set, clicks from answers being built raise no SelectionChanged.
        _init = True
        If values.Length > 0 Then
            ' The number of answers comes from the values list. Missing texts become empty and
            ' extra texts are ignored. For example, values "1|2|3" with texts "Yes|No" give three
            ' answers, the third without text.
            Dim valueArray() As String = values.Split("|")
            Dim textArray() As String = texts.Split("|")
            _count = valueArray.Count
            For i As Integer = 0 To _count - 1
                Dim ans As AnswerItem = New AnswerItem(Me.Font, _buttonStyle)
                ans.Value = valueArray(i)
                If i < textArray.Count Then
                    ans.Text = textArray(i).Trim
                Else
                    ans.Text = String.Empty
                End If
                ans.ForeColor = Me.ForeColor
                ans.Checked = False
                ' The score is the zero-based position, so the first answer scores 0.
                ans.Score = i
                ans.CaptionVisible = _textVisible
                ans.Enabled = Me.Enabled()
                AddHandler ans.Click, AddressOf AnswerItem_DataChange
                _answerList.Add(ans)
            Next
        Else : _count = 0
        End If
        ' This forces PerformLayout to place the new answers at the next Draw.
        Me.LayoutComplete() = False
        _init = False
    End Sub
    ''' <summary>
    ''' Triggers SelectionChanged event when an AnswerItem be selected
    ''' </summary>
    ''' <param name="sender">An AnswerItem object</param>
    ''' <param name="e">An EventArgs object</param>
    Private Sub AnswerItem_DataChange(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not _init Then
            RaiseEvent SelectionChanged(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Calculates the elements of SingleChoice then zoom font, size, location of them
    ''' </summary>
    ''' <param name="canvas">A System.Drawing.Graphics object</param>
    ''' <returns>True if these elements are zoomed. Otherwise, set to False.</returns>
    Private Function PerformLayout(canvas As Graphics) As Boolean
        ' The result stays False only when there is no Locations object, and Draw then paints
        ' nothing.
        If _locations IsNot Nothing Then
            ' Fonts and positions are applied once. They are applied again only after
            ' LayoutComplete is cleared.
            If Not Me.LayoutComplete Then
                For i As Integer = 0 To _answerList.Count - 1
                    _answerList(i).Font = Me.ZoomFont
                    ' Answers without a matching location are placed at the origin.
                    If i < _locations.Count Then
                        _answerList(i).Location() = _locations.ZoomLocationAt(i)
                    Else
                        _answerList(i).Location() = New Point(0, 0)
                    End If
                Next
                If _allowOther Then
                    _fontOther.BuildZoomFont()
                    _locationOther.BuildZoomLocation()
                    _sizeOther.BuildZoomSize()
                    _otherText.Font = _fontOther.ZoomFont
                    _otherText.Location = _locationOther.ZoomLocation
                    _otherText.Size = _sizeOther.ZoomSize
                End If

                Me.LayoutComplete() = True
            End If

            PerformLayout = True
        End If
    End Function
    ''' <summary>
    ''' Draws a SingleChoice on the screen
    ''' </summary>
    ''' <param name="canvas">The Graphic used to paint the SingleChoice</param>
    ''' <param name="drawMode">The mode used by the Form Control to draw the SingleChoice</param>
    Public Overrides Sub Draw(ByVal canvas As System.Drawing.Graphics, drawMode As DrawModes)
        If Not Me.Visible() Then Exit Sub

        _caption.CodeVisible = Me.CodeVisible()

        If Me.PerformLayout(canvas) Then
            If _hasCaption Then
                ' The mandatory mark is refreshed on every draw so it follows changes to
                ' Mandatory.
                If Me.Mandatory Then
                    _caption.MandatoryMark = True
                Else
                    _caption.MandatoryMark = False
                End If
                _caption.Draw(canvas, drawMode)
            End If

            For i As Integer = 0 To _count - 1
                _answerList(i).Draw(canvas, drawMode)
            Next
            ' A caption shows the highlight itself through Highlight, so the marker is drawn only
            ' for an element without a caption.
            If Not _hasCaption AndAlso Me.Highlight Then
                DrawHighlightMarker(canvas)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hit tests to find out which element of the SingleChoice is clicked on
    ''' </summary>
    ''' <param name="location">The Point where is being clicked on</param>
    ''' <param name="hitOnCaption">True if Caption is also hit tested. Otherwise, False if not. The argument makes sure an Option is only selected if the user click into the Caption to allow more elegant two-colum layout.</param>
    ''' <returns>True if an element of SingleChoise is clicked on</returns>
    Public Overrides Function HitTest(ByVal location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        For i As Integer = 0 To _count - 1
            If _answerList(i).HitTest(location) Then
                If Not Me.ReadOnly And Enabled Then
                    ' Clicking the answer that is already selected clears the selection, so a
                    ' choice can be undone. A hit on a read-only or disabled element still returns
                    ' True but changes nothing.
                    If _selectedIndex = i Then
                        Me.SelectedIndex() = -1
                    Else
                        Me.SelectedIndex() = i
                    End If
                End If
                Return True
            End If
        Next
        'May want to also hit test on the caption since the caption is part of the input area.
        If hitOnCaption Then
            For i As Integer = 0 To _count - 1
                If _answerList(i).HitTest(location) Then
                    Return True
                End If
            Next
            If _hasCaption AndAlso _caption.HitTest(location, hitOnCaption) Then
                Return True
            End If
            If _allowOther AndAlso HitOnAControl(_otherText, location) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Caculates font, size, location of SingleChoice and its elements
    ''' </summary>
    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        _caption.ZoomElement()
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
    ''' <summary>
    ''' Writes data to the DalviZo
    ''' </summary>
    ''' <param name="xb">A DalviZo object</param>
    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        ' When the other slot is selected, the text typed in the other box is what gets stored.
        xb.Update(Me.CategoryName, Me.DataFieldName, Me.SelectedAnswer, Me.DataLock, Me.Enabled)
    End Sub

    Private Sub _otherText_Validated(sender As Object, e As EventArgs) Handles _otherText.Validated
        If _allowOther Then
            ' SelectionChanged fires only when the other text differs from the last stored value.
            ' The new text is then remembered so the same edit is not reported twice.
            If _otherText.Text <> _valueOther Then
                RaiseEvent SelectionChanged(Me, e)
                _valueOther = _otherText.Text
            End If
        End If
    End Sub
#End Region

    Public Overrides Sub SetElementValue(value As String)
        Me.SelectedAnswer = value
    End Sub

    Public Overrides Property Offset As Drawing.Point
        Get
            Return MyBase.Offset
        End Get
        Set(value As Drawing.Point)
            MyBase.Offset = value
            ' The offset is passed to both location sets, so the answers and the other box move
            ' with the element.
            _locations.Offset = value
            _locationOther.Offset = value
        End Set
    End Property

    Public Overrides Sub ChangeCaption(newCaption As String)
        _caption.Text = newCaption
    End Sub

    Public Overrides ReadOnly Property OptionValues As String
        Get
            ' This returns the display texts as read from the design file, not the values.
            Return _texts
        End Get
    End Property
End Class
