Imports FenraLix
Imports DalviZo
Imports PtDataAdaptor

''' <summary>
''' Each element keeps two copies of its definition: the markup string (XML) and the parsed
''' properties. Changing a property does not update the string; WriteElementXML writes out only the
''' string.
''' </summary>
Public MustInherit Class PageElement

    '''<summary>
    ''' DrawModes ennumeration is passed in to the DrawElement method to control how an element is drawn.
    ''' Screen mode draws everything in design mode (i.e. Write out the code if code is invisible).
    ''' Print mode draws all elements including the invisible code fields.
    ''' Cursor mode draws all items but highlights the item the cursor is on.
    '''</summary>
    Public Enum DrawModes
        Screen = 0
        Print = 1
        Cursor = 2
        ' Modes the elements test for; the page itself draws only Screen and Print.
        Layout = 3
        dmContour = 4
        DisplayOnly = 5
        Editing = 6
    End Enum

    '''<summary>
    ''' ElementTypes enum is used to control the type of form element to instansiate.
    ''' CheckBox - Single or Multiple choice fields.
    ''' ComboBox - Simple choice answer from a list (dropdown combobox).
    ''' DateBox - Enters a single date or date range.
    ''' Image - Prints an image from a file or from a database field.
    ''' Label - The field is only a label (static text)
    ''' Labelfield - Renders the value of a data field that already exists.
    ''' Line - Draws one or more straight lines (not connected).
    ''' LinkLabel - Renders a hyperlink on the form or report.
    ''' NumericBox - Text entry specific to numeric values.
    ''' Paragraph - Similar to a label but allows resource insertion form '%Name:Value%' and other codes.
    ''' PromptedTextBox - Text entry mixed with label text.
    ''' Section - Divides up the form into an area with a label marking a section.
    ''' Textbox - General text entry.
    ''' TimeBox - Enters just a time value or a time range.
    ''' VerticalLabel - Similar to a label but rotated vertically.
    ''' Button - Used to define a button that is clicked.
    ''' Other - Not used but could be better tracked in the future.
    ''' </summary>
    Public Enum ElementTypes
        ''' <summary>
        ''' Members have no explicit values, so each number follows its position. Inserting or
        ''' reordering a member changes the number of every member after it.
        ''' </summary>
        CheckBox
        ComboBox
        DataGrid
        DateBox
        Image
        Label
        Labelfield
        Line
        LinkLabel
        MultiChoice
        NumericBox
        Rectangle
        Paragraph
        PromptedTextBox
        Section
        SingleChoice
        TextBox
        TimeBox
        VerticalLabel
        Button
        Other
    End Enum

    Private _actions As Actions          ' Tracks all actions for each trigger event.
    Private _baseFont As Font            ' Stores the page base font.
    Private _children As List(Of String) ' List of child elements tied to this element.
    Private _dataFieldName As String     ' Defines the field name that delivers the data to populate this field.  Use this for 
    ' non-data-bound elements.
    Private _id As String                 ' Defines the name of this element.  All elements except buttons hold data.
    Private _elementType As ElementTypes ' Stores the identifier of what type of element this is.
    Private _values As String            ' Holds all possible values if this element is a combobox, selection list or multi-choice setting.
    Private _code As String              ' Code to use to populate the database field.
    Private _definition As String        ' Defines the type of data field from the library.  
    Private _defaultValue As String      ' Text to show when the form initially opens (if the value field is empty).
    Private _drawMode As DrawModes       ' Controls how the image should be drawn by the library.
    Private _readOnly As Boolean         ' True sets the field to read-only.
    Private _visible As Boolean          ' Makes the field visible or not.
    Private _hasValue As Boolean         ' If true, the value is resident in memory.
    Private _controls As List(Of Windows.Forms.Control)
    Private _layoutComplete As Boolean
    Private _text As String              ' Holds all static and runtime text and labels for the field.
    Private _zoomLocation As SZoomPoint  ' Class used to track location changes due to zoom levels.
    Private _zoomSize As SZoomSize       ' Class used to track size changes due to zoom levels.
    Private _zoomFont As SZoomFont       ' CLass used to track font changes due to zoom levels.
    Private _styles As Styles            ' All styles for this project.
    Private _styleName As String         ' Name of style to use for this element.
    Private _catName As String           ' Identifies the category that this element falls into.
    Private _mandatory As Boolean
    Private _dataLock As Boolean         ' Used in Merge workflow to stop field from being updated.
    Private _desc As String              ' Used to display a longer form name.
    Private _resourceName As String      ' Name of resource to use to form content.
    Private _xmlString As String         ' Contains the definition string.
    Private _valuesAdded As Boolean      ' Flags if the values were read in during parsing.
    Private _xBackColor As String
    Private _xForeColor As String
    Private _xFont As String
    Private _AutoSize As Boolean = True
    Private _Highlight As Boolean
    Private _Value As String

    Private _backColor As Color
    Private _codeVisible As Boolean
    Private _enabled As Boolean
    Private _foreColor As Color

    ''' <summary>
    ''' If true, the element adjusts its size when the text changes or the text is zoomed.
    ''' </summary>
    Public Property AutoSize() As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal value As Boolean)
            _AutoSize = value
        End Set
    End Property

    ''' <summary>
    ''' Background color of item.
    ''' </summary>
    Public Overridable Property BackColor() As Color
        Get
            Return _backColor
        End Get
        Set(ByVal value As Color)
            _backColor = value
        End Set
    End Property

    ''' <summary>
    ''' Base font of the page.
    ''' </summary>
    Public Property BaseFont() As Font
        Get
            Return _baseFont
        End Get
        Set(ByVal value As Font)
            _baseFont = value
        End Set
    End Property

    Public Sub New(baseFont As Font, styles As Styles, category As String)
        _actions = New Actions
        _baseFont = baseFont
        _styles = styles
        _styleName = String.Empty        ' Add the default style in a Class_Initialize function
        _controls = New List(Of Windows.Forms.Control)
        _children = New List(Of String)
        _zoomLocation = New SZoomPoint
        _zoomSize = New SZoomSize
        _zoomFont = New SZoomFont(baseFont)
        _dataFieldName = String.Empty
        _id = String.Empty
        _values = String.Empty
        _enabled = True
        _definition = String.Empty
        _defaultValue = String.Empty
        _code = String.Empty
        _codeVisible = True
        _text = String.Empty
        _foreColor = Color.Black
        _backColor = Color.Transparent
        _visible = True
        _catName = category
        _mandatory = False
        _dataLock = False
        _desc = String.Empty
        _resourceName = String.Empty
        _xmlString = String.Empty
        _xBackColor = String.Empty
        _xForeColor = String.Empty
        _xFont = String.Empty
    End Sub

    Public Sub New(ByVal baseFont As Font, styles As Styles, ByVal category As String, xml As String)
        ' The collections and zoom objects must exist before Open runs, because Clear calls into
        ' each of them.
        _actions = New Actions
        _baseFont = baseFont
        _styles = styles
        _styleName = String.Empty        ' Add the default style in a Class_Initialize function
        _controls = New List(Of Windows.Forms.Control)
        _children = New List(Of String)
        _zoomLocation = New SZoomPoint
        _zoomSize = New SZoomSize
        _zoomFont = New SZoomFont(baseFont)
        _dataFieldName = String.Empty
        _id = String.Empty
        _values = String.Empty
        _enabled = True
        _definition = String.Empty
        _defaultValue = String.Empty
        _code = String.Empty
        _codeVisible = True
        _text = String.Empty
        _foreColor = Color.Black
        _backColor = Color.Transparent
        _visible = True
        _catName = category
        _mandatory = False
        _dataLock = False
        _desc = String.Empty
        _resourceName = String.Empty
        _xBackColor = String.Empty
        _xForeColor = String.Empty
        _xFont = String.Empty

        ' Open calls Clear, which also gives _xmlString its empty starting value before parsing.
        Open(xml)
    End Sub

    ''' <summary>
    ''' Stores all actions for this element.
    ''' </summary>
    Public ReadOnly Property Actions() As Actions
        Get
            Return _actions
        End Get
    End Property

    ''' <summary>
    ''' This takes the values in message/values and confirms that they are good based upon the endpoints.
    ''' </summary>
    ''' <param name="minValue"></param>
    ''' <param name="maxValue"></param>
    ''' <param name="maxLength"></param>
    ''' <param name="format"></param>
    ''' <param name="errMessage"></param>
    ''' <remarks></remarks>
    Public Overridable Sub VerifySettings(ByVal minValue As String, ByVal maxValue As String, ByVal maxLength As String, ByVal format As String, ByRef errMessage As String)
        ' The base class reports no error. An empty message means the settings passed.
        errMessage = String.Empty
    End Sub

    ''' <summary>
    ''' Additional attribute that is optional and is specific to the form element.
    ''' </summary>
    Public Overridable ReadOnly Property Attributes() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Font for the caption or label.
    ''' </summary>
    Public Overridable ReadOnly Property Caption() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property OptionValues() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' List of attributes for the caption that is specific for each element.
    ''' </summary>
    Public Overridable ReadOnly Property CaptionAttributes() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property CaptionLocation() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Name of the section this belongs to.
    ''' </summary>
    Public Property CategoryName() As String
        Get
            Return _catName
        End Get
        Set(ByVal value As String)
            _catName = value
        End Set
    End Property

    ''' <summary>
    ''' List of child elements.
    ''' </summary>
    Public ReadOnly Property Children() As List(Of String)
        Get
            ' The list is rebuilt on every call from the target elements of the action items. It
            ' is not taken from _children. Adding to the returned list changes nothing in the
            ' element.
            Dim list As New List(Of String)
            For Each action As ActionItem In _actions.ActionItems
                list.Add(action.Element)
            Next
            Return list
        End Get
    End Property

    ''' <summary>
    ''' Draws the clickable area of the image based on its size and zoom location.
    ''' Create a new rectangle based upon location and size of image.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ClientAreaRect() As Rectangle
        Get
            ' The rectangle is in zoomed coordinates, the same space HitTest uses.
            Return New Rectangle(ZoomLocation, ZoomSize)
        End Get
    End Property

    '''<summary>
    ''' This is the table element that will be linked to for 1-way communication.
    '''</summary>
    Public Overridable Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    '''<summary>
    ''' Sets/gets whether the code is visible or not.  When visible, the code shows exactly where the field is located.
    '''</summary>
    Public Overridable Property CodeVisible() As Boolean
        Get
            Return _codeVisible
        End Get
        Set(ByVal value As Boolean)
            _codeVisible = value
        End Set
    End Property

    '''<summary>
    ''' Stores an array of control windows that represent this object.
    '''</summary>
    Public Property Controls() As List(Of Windows.Forms.Control)
        Get
            Return _controls
        End Get
        Set(ByVal value As List(Of Windows.Forms.Control))
            _controls = value
        End Set
    End Property

    Public Property DataFieldName() As String
        Get
            Return _dataFieldName
        End Get
        Set(ByVal value As String)
            ' A Nothing value is ignored and the previous name is kept.
            If value IsNot Nothing Then
                Dim newName As String = String.Empty
                Dim source() As Char = value.ToCharArray()
                For iCnt As Integer = 0 To source.Length - 1
                    ' Letters are kept anywhere. Digits and underscores are kept only after the
                    ' first kept character. A space becomes an underscore under the same rule.
                    ' Every other character is dropped. Example: " 2nd Field name" becomes
                    ' "nd_Field_name".
                    If CType(source(iCnt), String) >= "a" And CType(source(iCnt), String) <= "z" Then
                        newName += CType(source(iCnt), String)
                    ElseIf CType(source(iCnt), String) >= "A" And CType(source(iCnt), String) <= "Z" Then
                        newName += CType(source(iCnt), String)
                    ElseIf CType(source(iCnt), String) >= "0" And CType(source(iCnt), String) <= "9" Then
                        If newName.Length > 0 Then newName += CType(source(iCnt), String)
                    ElseIf CType(source(iCnt), String) = "_" Then
                        If newName.Length > 0 Then newName += CType(source(iCnt), String)
                    ElseIf CType(source(iCnt), String) = " " Then
                        If newName.Length > 0 Then newName += "_"
                    End If
                Next
                _dataFieldName = newName
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tracks if the field is locked to updates.  Used in workflow.
    ''' </summary>
    Public Property DataLock() As Boolean
        Get
            Return _dataLock
        End Get
        Set(ByVal value As Boolean)
            _dataLock = value
        End Set
    End Property

    ''' <summary>
    ''' Default value is put in the <value> field if no value exists yet.  This value will also be written to the database.
    ''' Values are typcially only present for select lists and combobox groups.  A default value is not needed if an item is 
    ''' is selected by default.
    ''' </summary>
    Public Property DefaultValue() As String
        Get
            Return _defaultValue
        End Get
        Set(ByVal value As String)
            _defaultValue = value
        End Set
    End Property

    ''' <summary>
    ''' Database binds to this object. <def> points to the definition of the field.  <code> points back to this element during runtime.
    ''' </summary>
    Friend Property Definition() As String
        Get
            Return _definition
        End Get
        Set(ByVal value As String)
            _definition = value
        End Set
    End Property

    ''' <summary>
    ''' Long description for the field.  Uses the title field to populate if the description is blank.
    ''' </summary>
    Public Overridable Property Description() As String
        Get
            Return _desc
        End Get
        Set(ByVal value As String)
            _desc = value
        End Set
    End Property

    ''' <summary>
    ''' Allows this object to differntiate between the draw modes: Screen | Print
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DrawMode() As DrawModes
        Get
            Return _drawMode
        End Get
        Set(ByVal value As DrawModes)
            _drawMode = value
        End Set
    End Property

    Public Overridable Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the font zoom class to store the current font and provides zoom scaling as the screen sizes change.
    ''' </summary>
    Public Overridable Property Font() As Font
        Get
            ' This returns the font before zooming. Drawing code should use ZoomFont.
            If _zoomFont IsNot Nothing Then
                Return _zoomFont.OriginalFont()
            Else
                Return Windows.Forms.Control.DefaultFont
            End If
        End Get
        Set(ByVal value As Font)
            If _zoomFont Is Nothing Then
                _zoomFont = New SZoomFont(value)
            Else
                _zoomFont.OriginalFont = value
            End If
        End Set
    End Property

    Public Overridable Property ForeColor() As Color
        Get
            Return _foreColor
        End Get
        Set(ByVal value As Color)
            _foreColor = value
        End Set
    End Property

    ''' <summary>
    ''' If form element is a container - this if the child control collection.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Used in parent/child relationships to know if there are controls to track and possible link.</remarks>
    Public ReadOnly Property HasControls()
        Get
            Return _controls.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Specifies if this is bound to a resource.
    ''' </summary>
    Public ReadOnly Property HasResource() As Boolean
        Get
            Return (_resourceName.Length > 0)
        End Get
    End Property

    ''' <summary>
    ''' Returns true if the value is present in <value> field when loaded.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property HasValue() As Boolean
        Get
            Return _hasValue
        End Get
    End Property

    ''' <summary>
    ''' Returns the base height from the Zoom Size object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BaseHeight() As Integer
        Get
            If _zoomSize Is Nothing Then
                Return 0
            Else
                Return _zoomSize.BaseHeight()
            End If
        End Get

        Set(ByVal value As Integer)
            If _zoomSize IsNot Nothing Then
                ' LayoutComplete is cleared only when the height actually changes, so setting the
                ' same value keeps the current layout.
                If _zoomSize.BaseHeight <> value Then
                    _zoomSize.BaseHeight = value
                    _layoutComplete = False
                End If
            End If
        End Set
    End Property

    Public Overridable Property Highlight() As Boolean
        Get
            Return _Highlight
        End Get
        Set(ByVal value As Boolean)
            _Highlight = value
        End Set
    End Property


    ''' <summary>
    ''' Determine what tracking level this element has: 0 - Not tracked, 1 - None, 2 - Min, 3 - Med, 4 - Full
    ''' Replaces IsHistoryTested()
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HistTestLevel() As Short
        Get
            ' Only 0 or 1 is ever returned. The types that return 1 are Image, Line, Rectangle,
            ' Section and Other.
            If _elementType = ElementTypes.CheckBox Then Return 0
            If _elementType = ElementTypes.Button Then Return 0
            If _elementType = ElementTypes.ComboBox Then Return 0
            If _elementType = ElementTypes.DateBox Then Return 0
            If _elementType = ElementTypes.Labelfield Then Return 0
            If _elementType = ElementTypes.MultiChoice Then Return 0
            If _elementType = ElementTypes.NumericBox Then Return 0
            If _elementType = ElementTypes.PromptedTextBox Then Return 0
            If _elementType = ElementTypes.SingleChoice Then Return 0
            If _elementType = ElementTypes.TextBox Then Return 0
            If _elementType = ElementTypes.TimeBox Then Return 0
            If _elementType = ElementTypes.DataGrid Then Return 0
            If _elementType = ElementTypes.LinkLabel Then Return 0
            If _elementType = ElementTypes.Label Then Return 0
            If _elementType = ElementTypes.VerticalLabel Then Return 0
            If _elementType = ElementTypes.Paragraph Then Return 0
            Return 1
        End Get
    End Property

    Protected Property LayoutComplete() As Boolean
        Get
            Return _layoutComplete
        End Get
        Set(ByVal value As Boolean)
            _layoutComplete = value
        End Set
    End Property

    ''' <summary>
    ''' Marks if the field is mandatory or not.  Default marks this as false.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Mandatory() As Boolean
        Get
            Return _mandatory
        End Get
        Set(ByVal value As Boolean)
            _mandatory = value
        End Set
    End Property

    ''' <summary>
    ''' Provides ability to name this object.  Every element except buttons have a value.
    ''' Replaces the Name attribute.
    ''' </summary>
    Public Property ID() As String
        Get
            Return _id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property

    ''' <summary>
    ''' Represents the location of the object on the canvas for zoom = 100% and base font = 8pt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Offset() As Point
        Get
            Return _zoomLocation.Offset
        End Get
        Set(ByVal value As Point)
            _zoomLocation.Offset = value
            ' Layout is marked stale on every assignment, even when the offset is unchanged.
            _layoutComplete = False
        End Set
    End Property
    ''' <summary>
    ''' Marks if the field is read-only or not.  Default marks this as false.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property [ReadOnly]() As Boolean
        Get
            ' DataLock forces read-only no matter what was set. The setter stores its own flag
            ' separately, so clearing DataLock brings back the earlier value.
            If _dataLock = True Then
                Return True
            Else
                Return _readOnly
            End If
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
        End Set
    End Property


    ''' <summary>
    ''' Represents the size of the object on the canvas for zoom = 100% and base font = 8pt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BaseSize() As System.Drawing.Size
        Get
            Return _zoomSize.BaseSize()
        End Get
        Set(ByVal value As System.Drawing.Size)
            _zoomSize.BaseSize = value
        End Set
    End Property

    Public Overridable Property SBackColor() As String
        Get
            Return _xBackColor
        End Get
        Set(ByVal value As String)
            _xBackColor = value
            ' An empty string means Transparent, and ParseColor is not called for it.
            If value.Length = 0 Then
                _backColor = Color.Transparent
            Else
                _backColor = ParseColor(value)
            End If
        End Set
    End Property

    Public Overridable Property SFont() As String
        Get
            Return _xFont
        End Get
        Set(ByVal value As String)
            _xFont = value
            _zoomFont.Parse(value)
        End Set
    End Property

    Public Overridable Property SForeColor() As String
        Get
            Return _xForeColor
        End Get
        Set(ByVal value As String)
            _xForeColor = value
            _foreColor = ParseColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Base Height property.   Setting resets the ZoomHeight back to base.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SHeight() As String
        Get
            Return _zoomSize.BaseHeight.ToString
        End Get
        Set(ByVal value As String)
            ' Text that is not numeric is ignored. Any numeric height turns AutoSize off, so the
            ' element stops sizing itself to its text.
            If IsNumeric(value) Then
                _zoomSize.BaseHeight = Val(value)
                AutoSize = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Specifies the element style name.  If the style name changes either to blank or a valid style name, the style and local settings is applied
    ''' to this element.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Style() As String
        Get
            Return _styleName
        End Get
        Set(ByVal value As String)
            _styleName = value
        End Set
    End Property

    Public Property Styles() As Styles
        Get
            Return _styles
        End Get
        Set(ByVal value As Styles)
            _styles = value
        End Set
    End Property

    ''' <summary>
    ''' Stores reference to label or caption.
    ''' </summary>
    Public Overridable Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            ' Layout is marked stale only when the text differs. Assigning the same text does
            ' nothing.
            If _text <> value Then
                _text = value
                _layoutComplete = False
            End If
        End Set
    End Property

    Public ReadOnly Property Type() As ElementTypes
        Get
            Return _elementType
        End Get
    End Property

    ''' <summary>
    ''' Value should be used instead of the Text property.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    ''' <summary>
    ''' Defines the possible selectable values from radio buttons, comboboxes and checkboxes.
    ''' This string can be delimited using a number of possible delimiters such as (|, /, \, -).
    ''' Within each delimited value, the following forms could be used:
    ''' value = valuetext   ... values and valuetext are the same
    ''' value = codevalue\displaytext ... codevalue is used in code, displaytext is used for printing.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property Values() As String
        Get
            Return _values
        End Get
        Set(ByVal value As String)
            _values = value
            ' This flag tells Parse that values were given, so it does not copy the text into
            ' Values.
            _valuesAdded = True
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets whether the object is visible or not.  When visible, the code shows exactly where the field is located.
    ''' Setting visible on a multi-line object make the entire object visible.
    ''' </summary>
    Public Overridable Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    ''' <summary>
    ''' Base width property.   Setting resets the ZoomWidth back to base.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BaseWidth() As Integer
        Get
            If _zoomSize Is Nothing Then
                Return 0
            Else
                Return _zoomSize.BaseWidth()
            End If
        End Get
        Set(ByVal value As Integer)
            If _zoomSize IsNot Nothing Then
                If _zoomSize.BaseWidth <> value Then
                    _zoomSize.BaseWidth = value
                    _layoutComplete = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the base location for this object only.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property BaseLocation() As System.Drawing.Point
        Get
            If _zoomLocation Is Nothing Then
                Return New Point()
            Else
                Return _zoomLocation.BaseLocation()
            End If
        End Get
        Set(ByVal value As System.Drawing.Point)
            _zoomLocation.BaseLocation = value
        End Set
    End Property

    Public Property BaseLeft() As Integer
        Get
            If _zoomLocation Is Nothing Then
                Return 0
            Else
                Return _zoomLocation.BaseLeft()
            End If
        End Get
        Set(ByVal value As Integer)
            If _zoomLocation IsNot Nothing Then
                If _zoomLocation.BaseLeft <> value Then
                    _zoomLocation.BaseLeft = value
                    _layoutComplete = False
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Base Location property.   Setting resets the ZoomLocation back to base.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SLocation() As String
        Get

            Return _zoomLocation.ToString()
        End Get
        Set(ByVal value As String)
            _zoomLocation.Parse(value)  ' This is used outside of Parse
        End Set
    End Property

    ''' <summary>
    ''' Width property.   Setting resets the ZoomWidth back to base.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SWidth() As String
        Get
            Return _zoomSize.BaseWidth.ToString
        End Get
        Set(ByVal value As String)
            ' Text that is not numeric is ignored. Any numeric width turns AutoSize off.
            If IsNumeric(value) Then
                _zoomSize.BaseWidth = Val(value)
                AutoSize = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Updates the XML used to describe this object or retrieve it.  This is a string value that can be placed
    ''' directly into a form collection string and parsed.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property XML() As String
        Get
            Return _xmlString
        End Get
        Set(ByVal value As String)
            _xmlString = value
        End Set
    End Property

    ''' <summary>
    ''' Base Size property.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Property SSize() As String
        Get
            Return _zoomSize.ToString
        End Get
        Set(ByVal value As String)
            _zoomSize.Parse(value)
            ' Any assignment turns AutoSize off, whatever Parse made of the text.
            AutoSize = False
        End Set
    End Property

    Public Property BaseTop() As Integer
        Get
            If _zoomLocation Is Nothing Then
                Return 0
            Else
                Return _zoomLocation.BaseTop()
            End If
        End Get
        Set(ByVal value As Integer)
            If _zoomLocation IsNot Nothing Then
                If _zoomLocation.BaseTop <> value Then
                    _zoomLocation.BaseTop = value
                    _layoutComplete = False
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property ZoomFont() As Font
        Get
            If _zoomFont Is Nothing Then
                Return Windows.Forms.Control.DefaultFont
            End If
            Return _zoomFont.ZoomFont
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the zoom height of this object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZoomHeight() As Integer
        Get
            If _zoomSize Is Nothing Then
                Return 0
            Else
                Return _zoomSize.ZoomHeight
            End If
        End Get
        Set(ByVal value As Integer)
            If _zoomSize IsNot Nothing Then
                ' Unlike BaseHeight, setting the zoomed height does not mark the layout stale.
                _zoomSize.ZoomHeight = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Provides access to the zoomed location information so it takes into account the zoom
    ''' factor and the base location.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ZoomLocation() As Point
        Get
            If _zoomLocation Is Nothing Then
                Return New Point(0, 0)
            Else
                Return _zoomLocation.ZoomLocation
            End If
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the zoom size of this object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ZoomSize() As Size
        Get
            If _zoomSize Is Nothing Then
                Return New Size(0, 0)
            Else
                Return _zoomSize.ZoomSize
            End If
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the zoom width of this object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ZoomWidth() As Integer
        Get
            If _zoomSize Is Nothing Then
                Return 0
            Else
                Return _zoomSize.ZoomWidth
            End If
        End Get
        Set(ByVal value As Integer)
            If _zoomSize IsNot Nothing Then
                _zoomSize.ZoomWidth = value
            End If
        End Set
    End Property

    Protected ReadOnly Property ZoomX() As Integer
        Get
            If _zoomLocation Is Nothing Then
                Return 0
            Else
                Return _zoomLocation.ZoomX
            End If
        End Get
    End Property

    Protected ReadOnly Property ZoomY() As Integer
        Get
            If _zoomLocation Is Nothing Then
                Return 0
            Else
                Return _zoomLocation.ZoomY
            End If
        End Get
    End Property

    ''' <summary>
    ''' Zoom values to current size.
    ''' </summary>
    Public Overridable Sub ZoomElement()
        ' This is the same rebuild as PostParse without applying the style again. The layout is
        ' marked stale afterwards.
        _zoomFont.BuildZoomFont()
        _zoomSize.BuildZoomSize()
        _zoomLocation.BuildZoomLocation()
        LayoutComplete = False
    End Sub

    ''' <summary>
    ''' Places the cursor on the input field.  Default sets the focus in the upper left corner of the element.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub SetFocus()
        If _controls.Count() > 0 Then
            ' Only the first control is tried. If it cannot be selected, focus does not move.
            If _controls(0).CanSelect Then _controls(0).Select()
        End If
    End Sub

    ''' <summary>
    ''' Determines if the location being tested in inside of the boundaries of the object.
    ''' The harder question is how to find inside multiline elements.
    ''' </summary>
    ''' <param name="location">Location to test against element boundaries.</param>
    ''' <param name="hitOnCaption">Looks at caption values as well when true.</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function HitTest(ByVal location As Point, Optional ByVal hitOnCaption As Boolean = False) As Boolean
        Dim Result As Boolean = False

        ' The element's own box counts only while Enabled. The caption pass and the control passes
        ' below do not check Enabled.
        If Enabled Then
            ' Edges are inclusive: with ZoomX 10 and ZoomWidth 100, X from 10 through 110 hits. A
            ' zero width or height skips the box test, so only the controls can hit.
            If _zoomSize.ZoomWidth > 0 And _zoomSize.ZoomHeight > 0 Then
                If location.X >= _zoomLocation.ZoomX Then
                    If location.X <= _zoomLocation.ZoomX + _zoomSize.ZoomWidth Then
                        If location.Y >= _zoomLocation.ZoomY Then
                            If location.Y <= _zoomLocation.ZoomY + _zoomSize.ZoomHeight Then
                                Result = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Do another test if we are allowed to go by the caption.
        If Not Result Then
            If hitOnCaption Then
                If _zoomSize.ZoomWidth > 0 And _zoomSize.ZoomHeight > 0 Then
                    If location.X >= _zoomLocation.ZoomX Then
                        If location.X <= _zoomLocation.ZoomX + _zoomSize.ZoomWidth Then
                            If location.Y >= _zoomLocation.ZoomY Then
                                If location.Y <= _zoomLocation.ZoomY + _zoomSize.ZoomHeight Then
                                    Result = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If Not Result Then
            If hitOnCaption Then
                For Each ctl As Windows.Forms.Control In _controls
                    If HitOnAControl(ctl, location) Then
                        Result = True
                        Exit For
                    End If
                Next
            End If
        End If

        ' The controls are tested whether or not hitOnCaption is set. Their Left and Top are in
        ' their parent's coordinates, so location must use that same space.
        If Not Result Then
            For Each ctl As Windows.Forms.Control In _controls
                If location.X >= ctl.Left Then
                    If location.X <= ctl.Left + ctl.Width Then
                        If location.Y >= ctl.Top Then
                            If location.Y <= ctl.Top + ctl.Height Then
                                Result = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next ctl
        End If

        Return Result
    End Function

    Public Function HitOnAControl(ByVal ctl As Windows.Forms.Control, ByVal location As Point) As Boolean
        Dim bRet As Boolean = False
        ' A Nothing control never hits. Edges are inclusive, as in HitTest.
        If ctl IsNot Nothing Then
            If location.X >= ctl.Left Then
                If location.X <= ctl.Left + ctl.Width Then
                    If location.Y >= ctl.Top Then
                        If location.Y <= ctl.Top + ctl.Height Then
                            bRet = True
                        End If
                    End If
                End If
            End If
        End If
        Return bRet
    End Function

    Public Sub Open(ByVal xmlString As String)
        ' xmlString must not be Nothing. Its length is read outside the Try block. An empty string
        ' leaves the element cleared but otherwise unchanged.
        Clear()

        ' Do nothing if no string
        If xmlString.Length > 0 Then
            Try
                Dim xDoc As New System.Xml.XmlDocument
                xDoc.LoadXml(xmlString)
                Parse(xDoc.DocumentElement)
                _xmlString = xmlString
            Catch ex As Exception
                ' A parse error is shown in a dialog and not rethrown. The element is left with
                ' whatever Parse had set before the failure, and callers get no signal.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For every element, this furnishes an Xml writer that can be used by the element form to write its Xml string to.
    ''' </summary>
    ''' <param name="writer">XmlWriter that can be used to write element parameter string.</param>
    ''' <remarks></remarks>
    Public Sub WriteElementXML(ByVal writer As System.Xml.XmlWriter)

        ' This writes the definition string stored at load time, not the current property values.
        ' Edits made through properties only reach the writer if XML is updated first.
        If _xmlString.Length > 0 Then
            Try
                Dim xDoc As New System.Xml.XmlDocument
                xDoc.LoadXml(_xmlString)
                CopyXNode(writer, xDoc.DocumentElement)

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ' Does the actual copy of each XML record into the writer, one node at a time.
    Private Sub CopyXNode(ByVal writer As System.Xml.XmlWriter, ByVal xNode As System.Xml.XmlNode)

        ' Only element and text nodes are copied. Comments, CDATA sections and processing
        ' instructions in the stored markup are dropped.
        If xNode.NodeType = System.Xml.XmlNodeType.Element Then
            ' Write the start of this element
            writer.WriteStartElement(xNode.Name)

            ' Write all attributes under this element.
            For Each oAttribute As System.Xml.XmlAttribute In xNode.Attributes
                writer.WriteAttributeString(oAttribute.Name, oAttribute.Value)
            Next

            ' Test if we need to handle any child elements.
            If xNode.HasChildNodes Then
                For Each oChild As System.Xml.XmlNode In xNode.ChildNodes
                    If oChild.NodeType = System.Xml.XmlNodeType.Element Then
                        ' Copy a child element (recursively).
                        CopyXNode(writer, oChild)
                    ElseIf oChild.NodeType = System.Xml.XmlNodeType.Text Then
                        ' This writes the text node's own value.
                        writer.WriteString(oChild.Value)
                    End If

                Next
            End If

            ' Close out this element
            writer.WriteEndElement()

        ElseIf xNode.NodeType = System.Xml.XmlNodeType.Text Then
            writer.WriteString(xNode.InnerText)
        End If
    End Sub

    ''' <summary>
    ''' Clears out the data for this element.  Beginning of Parse method so elements are set to empty before parsing XML.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Clear()
        ' Clear does not reset _readOnly, _dataLock, _elementType, _Value, _Highlight, _drawMode,
        ' _hasValue or _valuesAdded. Those keep their values across Open and Parse.
        _children.Clear()
        _actions.Clear()
        _zoomLocation.Clear()
        _zoomSize.Clear()
        ' The font goes back to the page base font. Any earlier font setting is lost until the
        ' markup or a style sets it again.
        _zoomFont.OriginalFont = _baseFont
        _code = String.Empty
        _codeVisible = True
        _dataFieldName = String.Empty
        _defaultValue = String.Empty
        _definition = String.Empty
        _desc = String.Empty
        _resourceName = String.Empty
        _styleName = String.Empty
        _text = String.Empty
        _values = String.Empty
        _backColor = Color.Transparent
        _xBackColor = String.Empty
        _xFont = String.Empty
        _foreColor = Color.Black
        _xForeColor = String.Empty
        _mandatory = False
        _enabled = True
        _visible = True
        _xmlString = String.Empty
        AutoSize = True
    End Sub

    ''' <summary>
    ''' When a name change gets detected, need to call this to make the change in the text field.
    ''' May be called by the Labelfield element.
    ''' </summary>
    ''' <param name="newCaption"></param>
    ''' <remarks></remarks>
    Public Overridable Sub ChangeCaption(newCaption As String)

    End Sub

    ''' <summary>
    ''' Parses an element node from the XML.
    ''' </summary>
    ''' <param name="xNode"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Parse(ByVal xNode As System.Xml.XmlNode)

        ' Clear runs first, so nothing from an earlier definition survives into this one, apart
        ' from the fields Clear leaves alone.
        Clear()
        _xmlString = xNode.OuterXml

        ' Box types available for use.
        Select Case xNode.Name.ToLower
            Case "checkbox" : _elementType = ElementTypes.CheckBox
            Case "combobox" : _elementType = ElementTypes.ComboBox
            Case "datagrid" : _elementType = ElementTypes.DataGrid
            Case "datebox" : _elementType = ElementTypes.DateBox
            Case "image" : _elementType = ElementTypes.Image
            ' The "caption" and "paragraph" tags are both read as Label. No tag here produces
            ' ElementTypes.Paragraph.
            Case "label", "caption", "paragraph" : _elementType = ElementTypes.Label
            Case "labelfield", "rowindex" : _elementType = ElementTypes.Labelfield
            Case "linklabel" : _elementType = ElementTypes.LinkLabel
            Case "line", "lines" : _elementType = ElementTypes.Line
            Case "numericbox" : _elementType = ElementTypes.NumericBox
            Case "multichoice", "multianswer", "multiplechoice" : _elementType = ElementTypes.MultiChoice
            Case "promptedtextbox" : _elementType = ElementTypes.PromptedTextBox
            Case "rectangle" : _elementType = ElementTypes.Rectangle
            Case "section" : _elementType = ElementTypes.Section
            Case "singlechoice", "singleanswer" : _elementType = ElementTypes.SingleChoice
            Case "textbox" : _elementType = ElementTypes.TextBox
            Case "timebox" : _elementType = ElementTypes.TimeBox
            Case "verticallabel" : _elementType = ElementTypes.VerticalLabel
            Case "button" : _elementType = ElementTypes.Button
            ' An unknown tag does not stop parsing. It becomes Other, and its attributes are still
            ' read.
            Case Else
                _elementType = ElementTypes.Other   ' This is a general type that should be avoided.
        End Select

        ' Only the Values setter sets this flag. The fallback below uses it to tell whether a
        ' "values" attribute or child was read.
        _valuesAdded = False      ' Set to flag to determine if values is read in.
        Dim itemText As String = String.Empty

        ' Populate common attributes
        For Each attr As System.Xml.XmlAttribute In xNode.Attributes
            ' The "text" attribute is held back and not applied on the spot. A text node read
            ' later replaces it, and Text is assigned once after both loops.
            If attr.Name.ToLower = "text" Then
                itemText = attr.Value
            Else
                ParseAttribute(attr.Name, attr.Value.ToString())
            End If
        Next

        ' Process all attributes and children
        For Each cNode As System.Xml.XmlNode In xNode.ChildNodes
            ' Call Parse next level down as a null type to see if there are more child nodes.
            If cNode.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case cNode.Name.ToLower
                    Case "resource"
                        ParseResource(cNode)
                    Case "actions", "handlers"   ' handlers is the old name.
                        _actions.Parse(cNode)
                    Case Else
                        ' Any other child element is handled like an attribute of the same name,
                        ' using its inner text. Children are read after attributes, so a child
                        ' such as <font> overrides a font attribute.
                        ParseAttribute(cNode.Name, cNode.InnerText)
                End Select
            ElseIf cNode.NodeType = System.Xml.XmlNodeType.Text Then
                ' The last text node wins. Its value, or else the text attribute, is assigned to
                ' Text after the loop. That replaces any <text> child element read through
                ' ParseAttribute, even when the result is empty.
                If cNode.Value IsNot Nothing Then
                    itemText = cNode.Value
                End If
            End If
        Next

        ' Set the text value from all possible text input field
        Text = itemText

        ' Set in case the values field was not set, set it to the text.
        If _valuesAdded = False Then
            ' With no "values" attribute or child, the list of choices is the element text. A
            ' "values" item in the style is applied later, in PostParse, and replaces this.
            _values = itemText
        End If

        ' Perform parse completion actions here.
        PostParse()

    End Sub

    ''' <summary>
    ''' Sets the default values on an Xml form element before it gets written to backup during a different save action.
    ''' This allows an XmlWriter to persist when performing custom saves.
    ''' </summary>
    ''' <param name="xNode">Xml node to convert to the default values.</param>
    Protected Friend Sub ModifyAttributes(ByVal xNode As System.Xml.XmlElement)
        ' Only this subset of attributes is applied again. Name, code, values, style, category and
        ' the other settings on the node are ignored here.
        For Each attr As System.Xml.XmlAttribute In xNode.Attributes
            Select Case attr.Name.ToLower
                Case "backcolor"
                    ParseAttribute(attr.Name, attr.Value)
                Case "enable", "enabled"
                    ParseAttribute(attr.Name, attr.Value)
                Case "font", "fonts"
                    ParseAttribute(attr.Name, attr.Value)
                Case "forecolor"
                    ParseAttribute(attr.Name, attr.Value)
                Case "height"
                    ParseAttribute(attr.Name, attr.Value)
                Case "location", "location2", "locations"
                    ParseAttribute(attr.Name, attr.Value)
                Case "mandatory"
                    ParseAttribute(attr.Name, attr.Value)
                Case "size", "sizes"
                    ParseAttribute(attr.Name, attr.Value)
                Case "text"
                    ParseAttribute(attr.Name, attr.Value)
                Case "visible"
                    ParseAttribute(attr.Name, attr.Value)
                Case "width"
                    ParseAttribute(attr.Name, attr.Value)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Handles actions that are needed to setup element once the Xml is parsed and values are saved.
    ''' - Applies style.
    ''' - Rebuilds the zoom values.
    ''' </summary>
    Protected Overridable Sub PostParse()

        ' The style is applied after all of the element's own attributes, so any setting the style
        ' also names (font, size, colors, text) overrides the element's markup.
        If _styleName.Length > 0 Then ApplyStyle() ' Apply the style to the element.

        ' The zoom values are built after the style so that a font, size or location coming from
        ' the style is part of the zoomed result.
        _zoomFont.BuildZoomFont()
        _zoomSize.BuildZoomSize()
        _zoomLocation.BuildZoomLocation()
        LayoutComplete = False
    End Sub

    ''' <summary>
    ''' Parses an element node attribute.
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub ParseAttribute(ByVal name As String, ByVal value As String)

        ' Names are matched without regard to case, and unknown names are ignored. Several old
        ' spellings map to the same property.
        Select Case name.ToLower
            Case "backcolor" : SBackColor = value
            Case "cat", "category" : CategoryName = value.Trim
            Case "code", "ccode" : Code = value
            Case "codevisible" : CodeVisible = ParseTrueFalse(value)
            ' This goes through the DataFieldName setter, so the stored name is the cleaned form,
            ' not the raw markup value.
            Case "datafield" : DataFieldName = value.ToString.Trim
            Case "defaultvalue" : DefaultValue = value
            Case "desc" : Description = value.TrimEnd()
            Case "enable", "enabled" : Enabled = ParseTrueFalse(value)
            Case "font", "fonts" : SFont = value
            Case "forecolor" : SForeColor = value
            Case "height" : SHeight = value
            Case "location", "location2", "locations" : SLocation = value
            Case "mandatory" : Mandatory = ParseTrueFalse(value)
            Case "name", "id" : ID = value
            ' A resource given as an attribute is stored as written. The type prefix is added only
            ' for a <resource> child element.
            Case "resource" : _resourceName = value
            Case "size", "sizes" : SSize = value
            Case "style" : Style = value
            Case "text" : Text = value
            Case "values" : Values = value
            Case "visible" : Visible = ParseTrueFalse(value)
            Case "width" : SWidth = value
        End Select
    End Sub

    Private Sub ParseResource(ByVal xNode As Xml.XmlNode)

        Dim resourceType As String = String.Empty
        Dim resourceName As String = String.Empty

        For Each attr As System.Xml.XmlAttribute In xNode.Attributes
            Select Case attr.Name.ToLower
                Case "type" : resourceType = attr.Value.ToString()
                Case "name" : resourceName = attr.Value.ToString()
            End Select
        Next

        ' Always combine the type and resource name
        If resourceName.IndexOf(":") > 0 Then
            ' A name with a colon after its first character is taken as it stands. A colon at
            ' position 0 does not count.
            _resourceName = resourceName
        ElseIf resourceType.Length > 0 Then
            ' The type is put in front with a colon and a space: type "List" and name "States"
            ' give "List: States". With no type and no colon, the earlier resource name is kept.
            _resourceName = String.Format("{0}: {1}", resourceType, resourceName)
        End If
    End Sub

    ''' <summary>
    ''' Applies a style string to the current element.
    ''' </summary>
    Public Sub ApplyStyle()
        Dim pageStyle As Style

        If _styleName.Length > 0 Then

            ' An unknown style name returns nothing and the element is left as it is. Style items
            ' go through the same attribute parser as markup, so unknown item names are ignored.
            pageStyle = _styles.GetStyle(_styleName)
            If pageStyle IsNot Nothing Then
                For Each styleitem As StyleItem In pageStyle.Items()
                    ' A style item called "Name", in any case, is skipped, so applying a style
                    ' never overwrites the element's ID.
                    If String.Compare(styleitem.Name, "Name", True) <> 0 Then
                        ParseAttribute(styleitem.Name, styleitem.Value)
                    End If
                Next

            End If
        End If
    End Sub

    Protected Function ParseTrueFalse(ByVal strValue As String) As Boolean
        ' Only "true" in any case, or "1", gives True. Empty strings, Nothing, "yes" and any other
        ' text give False.
        If String.Compare(strValue, "True", True) = 0 Or strValue = "1" Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function ParseAlignment(ByVal strValue As String) As HorizontalAlignment

        ' The match ignores case, and any unknown text falls back to Left. strValue must not be
        ' Nothing.
        Select Case strValue.ToLower
            Case "center" : Return HorizontalAlignment.Center
            Case "right" : Return HorizontalAlignment.Right
            Case Else : Return HorizontalAlignment.Left     ' Catches both left and anything else.
        End Select
    End Function

    Friend Function GetResource() As List(Of String)
        ' With no resource name, an empty list is returned and no database call is made.
        If _resourceName.Length > 0 Then
            Dim list As List(Of String) = PtDataAdaptor.FormResource.GetResource(_resourceName, g_connectionString)
            Return list
        Else
            Return New List(Of String)
        End If
    End Function
    ''' <summary>
    ''' Purpose is to return the first control that can be selected if the element is a container with containers.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFirstControl() As Windows.Forms.Control
        ' The first control is returned even if it cannot be selected. Nothing is returned when
        ' the element has no controls.
        If _controls.Count() = 0 Then
            Return Nothing
        Else
            Return _controls.Item(0)
        End If
    End Function
    ''' <summary>
    ''' Stores the values we store into the object.  Any stuff we add on for the user can be handled easier in here.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>Bind method into here when binding objects to database.</remarks>
    Public Overridable Sub SetElementValue(ByVal value As String)
        Text = value
    End Sub

    ''' <summary>
    ''' Part of the base class and each of the derived classes will implement the drawing functions.
    ''' </summary>
    Public Overridable Sub Draw(ByVal canvas As System.Drawing.Graphics, ByVal drawMode As DrawModes)
        ' The clip is set only when AutoSize is off and both zoom sizes are positive. An
        ' auto-sized element may draw outside its box.
        If AutoSize = False Then   ' Only clip to boundaries if we have no control over the size and need to clip to a given rect.
            If ZoomHeight > 0 And ZoomWidth > 0 Then
                ' Setup clip region around active element.
                Dim path As New Drawing2D.GraphicsPath
                Dim clipArea As New RectangleF(UpperLeftCorner.X, UpperLeftCorner.Y, ZoomWidth, ZoomHeight)
                path.AddRectangle(clipArea)
                ' SetClip replaces the canvas clip and is not reset here. Derived classes draw
                ' inside it, and the caller must reset the clip before drawing the next element.
                canvas.SetClip(path)
                path.Dispose()
            End If
        End If
    End Sub

    Public Sub DrawHighlightMarker(ByVal canvas As Drawing.Graphics)
        Dim corner As Point = UpperLeftCorner()
        ' The pen is half transparent lime and 10 wide. The line runs 30 pixels in from the left
        ' of the corner.
        Using markerPen As New Pen(Color.FromArgb(128, Color.Lime), 10)
            markerPen.EndCap = Drawing2D.LineCap.ArrowAnchor
            ' The arrow ends at the left edge, level with the vertical middle. CInt rounds halves
            ' to even. Example: corner Y 40 and ZoomHeight 21 give 50.5, which becomes 50.
            Dim yCenter As Integer = CInt(corner.Y + (ZoomHeight / 2))     ' Center of textbox
            canvas.DrawLine(markerPen, corner.X - 30, yCenter, corner.X, yCenter)
        End Using
    End Sub

    Public Overridable Function UpperLeftCorner() As Point
        Return _zoomLocation.ZoomLocation
    End Function

    Public Sub DrawTextBox(ByVal canvas As Drawing.Graphics, ByVal drawMode As DrawModes, ByVal box As Windows.Forms.TextBox, ByVal underLine As Boolean, ByVal rect As Rectangle)

        Using sf As New Drawing.StringFormat
            ' A multiline box is always drawn top-left aligned with a dark gray border. drawMode,
            ' TextAlign and underLine are ignored for it.
            If box.Multiline Then
                sf.Alignment = Drawing.StringAlignment.Near
                Using textBrush As New SolidBrush(box.ForeColor)
                    canvas.DrawString(box.Text, box.Font, textBrush, rect, sf)
                End Using
                Using borderPen As New Drawing.Pen(Drawing.Color.DarkGray)
                    canvas.DrawRectangle(borderPen, rect)
                End Using
                Return
            End If

            ' Screen mode draws only the text, with no underline or outline.
            Select Case box.TextAlign
                Case HorizontalAlignment.Center
                    sf.Alignment = StringAlignment.Center
                Case HorizontalAlignment.Left
                    sf.Alignment = StringAlignment.Near
                Case HorizontalAlignment.Right
                    sf.Alignment = StringAlignment.Far
            End Select

            Using textBrush As New SolidBrush(box.ForeColor)
                canvas.DrawString(box.Text, box.Font, textBrush, rect, sf)
            End Using
            If drawMode = DrawModes.Print Then
                If underLine Then
                    ' The underline's Y comes from the box's Top but its X range comes from rect.
                    ' Example: box.Top 50 and rect.Height 20 put the line at Y 69.
                    Dim bpY As Integer = box.Top + rect.Height - 1
                    Using linePen As New Drawing.Pen(box.ForeColor)
                        canvas.DrawLine(linePen, rect.Left, bpY, rect.Left + rect.Width, bpY)
                    End Using
                End If
            ElseIf drawMode = DrawModes.Cursor Then
                ' The cursor outline uses the TextBox bounds, not rect, so it can differ from where
                ' the text was drawn.
                Using outlinePen As New Drawing.Pen(box.ForeColor)
                    canvas.DrawRectangle(outlinePen, box.Left, box.Top, box.Width, box.Height)
                End Using
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Returns a text string of the element.  The way the different elements can be represented as text data is 
    ''' recorded here.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>May be able to rename this like Value.</remarks>
    Public Overridable Function GetElementText() As String
        Return Text
    End Function

    ''' <summary>
    ''' Gets the actual text or data value of the element from its substance.  Text may represent a true/false or index
    ''' from the textbox or checkbox while the Value may represent the code or db value from the Values stored in a list.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetElementValue() As String
        Return Text
    End Function


    Public Overridable Sub WriteData(ByVal xb As DalviZo.DalviZo)

    End Sub

    ''' <summary>
    ''' Writes out the contents of a setting here.  Check for any nodes that are using type compare (like CaptionLocation)
    ''' which have default values.
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <param name="attrName"></param>
    ''' <param name="attrValue"></param>
    ''' <param name="defaultValue"></param>
    ''' <remarks></remarks>
    Friend Sub WriteAnAttribute(ByVal writer As System.Xml.XmlWriter, ByVal attrName As String, ByVal attrValue As String, ByVal defaultValue As String)
        ' The compare ignores case. A value equal to its default is not written, so the reader
        ' must apply the same default when the attribute is absent.
        If String.Compare(attrValue, defaultValue, True) = 0 Then
            ' Same as default value ... Do not write to backup string
        Else
            writer.WriteAttributeString(attrName, attrValue)
        End If
    End Sub

    Public Function ToImage(ByVal pageSize As Size) As Bitmap
        Dim pageImage As New Bitmap(pageSize.Width, pageSize.Height)

        ' Clear out the page and setup the library ready to draw.
        Dim canvas As Drawing.Graphics = Drawing.Graphics.FromImage(pageImage)
        canvas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        canvas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        canvas.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        canvas.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        canvas.Clear(Color.Transparent)        ' Clear out the area first
        ' The element is drawn at its zoomed page position on a transparent page-sized bitmap, in
        ' Cursor mode.
        Draw(canvas, DrawModes.Cursor)

        ' The result is always 200 by 100 pixels. Any part of the element beyond that is cut off.
        Dim workBit As New Bitmap(200, 100)
        Dim _workCanvas As Graphics = Graphics.FromImage(workBit)
        Dim pt As Point = UpperLeftCorner()
        ' The page image is shifted so the element's upper-left corner lands at 0,0 of the work
        ' bitmap. Example: a corner at 150,300 draws the page at -150,-300.
        _workCanvas.DrawImage(pageImage, 0 - pt.X, 0 - pt.Y, pageSize.Width, pageSize.Height)
        _workCanvas.Dispose()
        canvas.Dispose()
        pageImage.Dispose()
        Return workBit

    End Function


End Class
