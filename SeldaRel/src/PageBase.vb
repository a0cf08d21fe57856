' Hosts a form page as a WinForms control. It fetches the page's XML definition by page ID and
' turns each body node into a PageElement, registering that element's data field or table with the
' DalviZo data source and hosting the element's own WinForms controls beside the design-time ones.
' LoadPageSetting drives loading in a fixed order: tear down the old elements, fetch the settings,
' parse the page, styles and body nodes, rebuild the ID index, then call AfterLoadPageSetting.
' DataSource must be set before that whenever the body holds data elements. While _init is set the
' page neither paints nor raises DataChanged. At run time, clicks and control edits reach
' OnDataChange, which applies the elements' action items to other elements by ID and then raises
' DataChanged, while DrawPage paints elements, watermark and footer for screen or print.
Imports DalviZo
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml

''' <summary>
''' InitializeComponent supplies the context menu and its items handled here (mnuWhatIsThis,
''' mnuEditDef, ToolStripSeparator1, ContextMenuStrip1). Lookups by element ID go through
''' _elementIndex, which is only filled near the end of LoadPageSetting, so ID-based members return
''' Nothing before a load finishes.
''' </summary>
Public Class PageBase
    Public Event EnsurePageControlVisible(ByVal sender As Object, ByVal e As SeldaRel.EnsurePageControlVisibleEventArgs)
    ''' <summary>
    ''' Raised by OnDataChange only when no load is running, and by Button_Click after a button's
    ''' click actions whether or not a load is running; handlers receive the page as sender.
    ''' </summary>
    Public Event DataChanged As EventHandler
    ''' <summary>
    ''' Raised by the context-menu handlers when the stored element code yields nothing usable; e is
    ''' the menu item's click EventArgs.
    ''' </summary>
    Public Event DefinitionNotFound As EventHandler
    ''' <summary>
    ''' The sender is the clicked PageElement, not the page: MouseDown passes the element it hit,
    ''' and PageBase_Click passes the element that owns the clicked control.
    ''' </summary>
    Public Event ElementClick As EventHandler

    ''' <summary>
    ''' Elements in the order their nodes appear in the body. That order decides drawing (later
    ''' elements paint over earlier ones) and hit testing (the first hit wins). The list stays
    ''' Nothing until the first LoadPageSetting, so members that loop over it without a check expect
    ''' a load to have run.
    ''' </summary>
    Friend _pageElements As List(Of PageElement)
    ''' <summary>
    ''' Raw XML text fetched by GetPageSettings; LoadPageSetting reads the page, styles and body
    ''' children of its root. It is not cleared between loads, so when a fetch returns no row the
    ''' previous text is still what gets parsed.
    ''' </summary>
    Friend _pageSettings As String = String.Empty
    ''' <summary>
    ''' Wrappers around the controls already on the page before any element control is added, that
    ''' is the design-time controls and any added through AddATextBox. They are kept so that
    ''' ZoomPage, and a load at a scale other than 1, can resize them together with the elements.
    ''' </summary>
    Friend _customControls As List(Of CustomControl)

    ''' <summary>
    ''' Maps an element ID to its position in _pageElements so GetElementByID avoids a scan.
    ''' Positions are stored as Short and only match the list as built by the last load.
    ''' </summary>
    Private _elementIndex As Dictionary(Of String, Short)

    Private _pageSettingXML As String
    ''' <summary>
    ''' Font handed to every element constructor. ParsePageSetting replaces it from the page node's
    ''' font attribute, so the page node must come before the body node for elements to pick it up.
    ''' </summary>
    Private _baseFont As Font
    Private _controlExceptions As List(Of String)


    ''' <summary>
    ''' Gets a field or table registration as each data-bearing element is created, and is read
    ''' again by PopulateData, SetElementValue and CheckInData.
    ''' </summary>
    Private _dataSource As DalviZo.DalviZo
    Private _hoveredItem As PageElement
    ''' <summary>
    ''' True from just after the settings fetch until AfterLoadPageSetting returns. While it is set,
    ''' OnPaint draws nothing and OnDataChange raises no DataChanged, so values set during loading
    ''' do not look like user edits.
    ''' </summary>
    Private _init As Boolean
    Private _pageDefinitionFile As String
    ''' <summary>
    ''' Taken from the page node's pagename attribute, or derived from PageName when that attribute
    ''' is missing; ParsePageSetting also copies it into the current section name.
    ''' </summary>
    Private _pageFieldName As String
    Private _pageFolder As String
    Private _pageID As Short
    ''' <summary>
    ''' _pageNumber and _totalPages feed the "Page n of m" footer, which DrawPage draws only when
    ''' _totalPages is above 0.
    ''' </summary>
    Private _pageNumber As Short
    Private _paper As PaperSize
    Private _readOnly As Boolean
    Private _recentlyChangedElement As PageElement
    Private _refreshSuspended As Boolean
    ''' <summary>
    ''' Current section name and description. ParsePageSetting resets them to the page field name,
    ''' each section node then replaces them, and every data element created afterwards is
    ''' constructed with and registered under the current values.
    ''' </summary>
    Private _sectionName As String
    Private _sectionDesc As String
    ''' <summary>
    ''' Element hit by the last left click, or Nothing. MouseDown clears it at each step of its
    ''' scan, so it ends as Nothing unless an element was hit.
    ''' </summary>
    Private _selectedElement As PageElement
    Private _styles As Styles
    Private _totalPages As Short
    ''' <summary>
    ''' Watermark text; DrawPage paints it only in screen mode, and DrawWaterMaker paints it only
    ''' when it is non-empty.
    ''' </summary>
    Private _waterMaker As String
    ''' <summary>
    ''' Code of the element last right-clicked, kept for the context menu handlers; GetCCode takes
    ''' the part before the first comma.
    ''' </summary>
    Private _whatIsThisCode As String
    ''' <summary>
    ''' Empty means the language default is used; the InstitutionName setter never stores an empty
    ''' value.
    ''' </summary>
    Private _institutionName As String = ""
    Private _EditMode As Boolean
    Private _InstitutionNameVisible As Boolean = True
    Private _DrawMode As PageElement.DrawModes
    Private _PageName As String
    Private _PageSettingXMLNode As XmlNode
    Private _StyleXMLNode As XmlNode

    ''' <summary>
    ''' Every collection and string starts empty so properties can be read before a page is loaded;
    ''' only _pageElements is left as Nothing until LoadPageSetting creates it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        _styles = New Styles()
        _paper = New PaperSize()
        _pageDefinitionFile = String.Empty
        _pageFieldName = String.Empty
        _pageFolder = String.Empty
        _controlExceptions = New List(Of String)()
        _baseFont = Control.DefaultFont
        _whatIsThisCode = String.Empty
        _customControls = New List(Of CustomControl)()
        _sectionName = String.Empty
        _sectionDesc = String.Empty
        _waterMaker = String.Empty
        _pageSettingXML = String.Empty
        _elementIndex = New Dictionary(Of String, Short)()
    End Sub

    ''' <summary>
    ''' Shows or hides the edit-definition menu item together with its separator; the getter reports
    ''' only the menu item.
    ''' </summary>
    Public Property CanEditDef() As Boolean
        Get
            Return Me.mnuEditDef.Visible
        End Get
        Set(value As Boolean)
            Me.mnuEditDef.Visible = value
            Me.ToolStripSeparator1.Visible = value
        End Set
    End Property

    Public Property DataSource() As DalviZo.DalviZo
        Get
            Return _dataSource
        End Get
        Set(value As DalviZo.DalviZo)
            _dataSource = value
        End Set
    End Property

    Public Property EditMode() As Boolean
        Get
            Return _EditMode
        End Get
        Set(value As Boolean)
            _EditMode = value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to a built-in default chosen by g_LanguageID (0 gives one text, any other ID
    ''' another) when no name was stored. Because the setter skips empty strings, a stored name can
    ''' be replaced but not cleared back to the default.
    ''' </summary>
    Public Property InstitutionName() As String
        Get
            If (_institutionName.Length > 0) Then Return _institutionName
            If (g_LanguageID = 0) Then
                Return "Sample Care Ltd."
            Else
                Return "示例护理集团"
            End If
        End Get
        Set(value As String)
            If (value.Length > 0) Then
                _institutionName = value
            End If
        End Set
    End Property

    Public Property InstitutionNameVisible() As Boolean
        Get
            Return _InstitutionNameVisible
        End Get
        Set(value As Boolean)
            _InstitutionNameVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the shared g_LanguageID rather than a per-page field. Setting it on one
    ''' page therefore changes the language used by every page's settings query and default
    ''' institution name.
    ''' </summary>
    Public Property LanguageID() As Short
        Get
            Return g_LanguageID
        End Get
        Set(value As Short)
            g_LanguageID = value
        End Set
    End Property

    ''' <summary>
    ''' Screen or Print. The value is passed to every element's Draw, and DrawPage uses it to decide
    ''' whether the watermark is painted; PrintPage switches it to Print for the length of one draw.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    <DefaultValue(GetType(PageElement.DrawModes), "Screen")>
    <Description("Gets or sets a value indicates drawing mode")>
    Protected Property DrawMode() As PageElement.DrawModes
        Get
            Return _DrawMode
        End Get
        Set(value As PageElement.DrawModes)
            _DrawMode = value
        End Set
    End Property


    Public ReadOnly Property PageDefinitionFile() As String
        Get
            Return _pageDefinitionFile
        End Get
    End Property

    Public ReadOnly Property PageElements() As List(Of PageElement)
        Get
            Return _pageElements
        End Get
    End Property

    Public Property PageFolder() As String
        Get
            Return _pageFolder
        End Get
        Set(value As String)
            _pageFolder = value
        End Set
    End Property

    Public Property PageID() As Short
        Get
            Return _pageID
        End Get
        Set(value As Short)
            _pageID = value
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    Public Property PageName() As String
        Get
            Return _PageName
        End Get
        Set(value As String)
            _PageName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores zero and negative values, so the number keeps its previous value (0 at
    ''' first) when given one.
    ''' </summary>
    <Browsable(True)>
    <Category("Design")>
    <DefaultValue(GetType(Short), "0")>
    <Description("Gets page number")>
    Public Property PageNumber() As Short
        Get
            Return _pageNumber
        End Get
        Set(value As Short)
            If (value > 0) Then _pageNumber = value
        End Set
    End Property

    Public Property PageSettingXMLNode() As XmlNode
        Get
            Return _PageSettingXMLNode
        End Get
        Set(value As XmlNode)
            _PageSettingXMLNode = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the text first, then parses it and applies its root element as the page node, which
    ''' also resets the section, font, paper size and back colour. Any parse error is swallowed,
    ''' which leaves the new text stored but nothing applied. ParsePageSetting then overwrites
    ''' _pageSettingXML with the root's OuterXml, so the getter can return reformatted XML rather
    ''' than the exact input. A Nothing value is ignored.
    ''' </summary>
    Public Property PageSettingXML() As String
        Get
            Return _pageSettingXML
        End Get
        Set(value As String)
            Try
                If Not value Is Nothing Then
                    _pageSettingXML = value
                    Dim xdoc As New XmlDocument()
                    xdoc.LoadXml(_pageSettingXML)
                    ParsePageSetting(xdoc.DocumentElement)
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Paper() As PaperSize
        Get
            Return _paper
        End Get
    End Property

    ''' <summary>
    ''' Setting True disables every child control and marks every element read-only. Setting False
    ''' only clears the flag and leaves controls and elements as they are. On Error Resume Next lets
    ''' the loop go on past a control whose Enabled cannot be set.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    <DefaultValue(GetType(Boolean), "False")>
    <Description("Gets or sets a value indicates whether control is in read-only mode")>
    Public Overridable Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(value As Boolean)
            _readOnly = value
            On Error Resume Next
            If (value) Then
                For Each cntrl In Me.Controls
                    cntrl.Enabled = False
                Next
            End If
            If value And _pageElements IsNot Nothing Then
                For Each element As PageElement In _pageElements
                    element.ReadOnly = value
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the shared g_ScaleRatio, which sizes the page through ResizePage and sets the footer
    ''' margins; ZoomRatio below exposes g_ZoomRatio, which scales the footer font.
    ''' </summary>
    Public ReadOnly Property ScaleRatio() As Single
        Get
            Return g_ScaleRatio
        End Get
    End Property

    Public ReadOnly Property SelectedElement() As PageElement
        Get
            Return _selectedElement
        End Get
    End Property

    Public ReadOnly Property Styles() As Styles
        Get
            Return _styles
        End Get
    End Property

    Public Property StyleXMLNode() As XmlNode
        Get
            Return _StyleXMLNode
        End Get
        Set(value As XmlNode)
            _StyleXMLNode = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as PageNumber: non-positive values are ignored, so once a total is set this
    ''' property cannot switch the footer off again.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    Public Property TotalPages() As Short
        Get
            Return _totalPages
        End Get
        Set(value As Short)
            If (value > 0) Then _totalPages = value
        End Set
    End Property

    ''' <summary>
    ''' Invalidate makes the new watermark appear on the next paint without waiting for another
    ''' change.
    ''' </summary>
    Public Property WaterMaker() As String
        Get
            Return _waterMaker
        End Get
        Set(value As String)
            _waterMaker = value
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property WhatIsThisCode() As String
        Get
            Return _whatIsThisCode
        End Get
    End Property

    Public ReadOnly Property ZoomRatio() As Single
        Get
            Return g_ZoomRatio
        End Get
    End Property

    ''' <summary>
    ''' Paints in layers: the watermark first (screen mode only) so elements draw over it, then each
    ''' visible element in list order, then the footer. The clip is reset before each element so a
    ''' clip set by one element's Draw cannot hide the next one.
    ''' </summary>
    Public Overridable Sub DrawPage(ByVal canvas As Graphics)

        canvas.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        canvas.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        canvas.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
        canvas.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

        If DrawMode = PageElement.DrawModes.Screen Then
            DrawWaterMaker(canvas)
        End If

        If _pageElements IsNot Nothing Then
            For Each element As PageElement In _pageElements
                If element.Visible Then
                    canvas.ResetClip()
                    element.Draw(canvas, Me.DrawMode)
                End If
            Next
        End If
        ' Reset once more so the footer is not clipped by whatever the last element left behind.
        canvas.ResetClip()
        If _totalPages > 0 Then
            Using pageFont As New Font(_baseFont.FontFamily, _baseFont.Size * g_ZoomRatio)
                Dim pageString As String = String.Format("Page {0} of {1}", _pageNumber, _totalPages)
                Dim fontsize = canvas.MeasureString(pageString, pageFont)
                ' Right-aligns the page text: with Width 816, a text width of 110 and g_ScaleRatio
                ' 1, it starts at 816 - 110 - 72 = 634; with Height 1056 and a text height of 15,
                ' the top is 1056 - 15 - 24 = 1017. The institution name shares that top and sits
                ' 44 scaled pixels from the left.
                Dim leftMargin As Single = Me.Width - fontsize.Width - 72 * g_ScaleRatio
                Dim topMargin As Single = Me.Height - fontsize.Height - 24 * g_ScaleRatio
                canvas.DrawString(pageString, pageFont, Brushes.Black, leftMargin, topMargin)
                If InstitutionNameVisible And InstitutionName.Length > 0 Then
                    leftMargin = 44 * g_ScaleRatio
                    canvas.DrawString(InstitutionName, pageFont, Brushes.Black, leftMargin, topMargin)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Picks the watermark size by growing the font from 8 points, one point at a time, while the
    ''' text is narrower than half the page and the size is at most 36. The result is the first size
    ''' whose text reaches half the page width, capped at 37. On a page 800 wide the limit is 400,
    ''' and the loop stops at the first size that measures 400 or more.
    ''' </summary>
    Private Sub DrawWaterMaker(ByVal canvas As Graphics)
        If _waterMaker.Length > 0 Then

            Dim limitW As Integer = Me.Width * 0.5
            Dim fontsize As Single = 8
            While True
                Using pageFont As New Font(Me.Font.Name, fontsize)
                    If (canvas.MeasureString(_waterMaker, pageFont).Width < limitW) And (fontsize <= 36) Then
                        fontsize += 1
                    Else
                        Exit While
                    End If
                End Using
            End While

            ' Alpha 96 out of 255 keeps the red text translucent so the page content stays
            ' readable underneath.
            Using sBrush As New SolidBrush(Color.FromArgb(96, 255, 0, 0))
                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.None

                Using pageFont As New Font(Me.Font.Name, fontsize)
                    ' A band across the full width at the bottom, one font height plus 12 pixels
                    ' tall; the centred StringFormat places the text in the middle of that band.
                    Dim drawRect As New Rectangle(0, Me.Height - pageFont.Height - 12,
                                                  Me.Width, pageFont.Height + 12)
                    canvas.DrawString(_waterMaker, pageFont, sBrush, drawRect, sf)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole page for the current PageID. It stores the connection string in the
    ''' shared g_connectionString, drops the previous elements and their hosted controls, wraps and
    ''' optionally zooms the remaining controls, resets the paper, fetches and parses the
    ''' definition, rebuilds the ID index, and calls AfterLoadPageSetting. It can be called
    ''' repeatedly to reload or switch pages.
    ''' </summary>
    Public Overridable Sub LoadPageSetting(ByVal connectionString As String)

        g_connectionString = connectionString
        If _pageElements Is Nothing Then
            _pageElements = New List(Of PageElement)()
        Else
            ' Old element controls are unhooked and removed before _customControls is rebuilt from
            ' Me.Controls. Otherwise they would be wrapped and zoomed as if they were design-time
            ' controls.
            For i As Integer = 0 To _pageElements.Count - 1
                Dim oElement As PageElement = _pageElements(i)
                If oElement.HasControls Then
                    For Each cntrl As Control In oElement.Controls
                        If cntrl.Name.Length > 0 Then
                            If TypeOf cntrl Is TextBox Then
                                RemoveHandler DirectCast(cntrl, TextBox).TextChanged, AddressOf TextBox_Validated
                            ElseIf TypeOf cntrl Is ComboBox Then
                                RemoveHandler DirectCast(cntrl, ComboBox).TextChanged, AddressOf ComboBox_TextChanged
                                RemoveHandler DirectCast(cntrl, ComboBox).SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                            ElseIf TypeOf cntrl Is Button Then
                                RemoveHandler DirectCast(cntrl, Button).Click, AddressOf Button_Click
                            End If
                            ' Only named controls are removed, which matches AddElement, where
                            ' only named controls are added.
                            Me.Controls.Remove(cntrl)
                        End If
                    Next
                End If
                oElement = Nothing
            Next
            _pageElements.Clear()
        End If
        _elementIndex.Clear()
        _customControls.Clear()
        ' At this point Me.Controls holds only controls that do not belong to an element, because
        ' element controls were removed above and new ones are added later during body parsing.
        For Each ctrl As Object In Me.Controls
            _customControls.Add(New CustomControl(ctrl))
        Next

        ' At scale 1 the controls keep their design size; at any other scale each wrapper resizes
        ' its control once per load.
        If ScaleRatio <> 1 Then
            For Each cntrl In _customControls
                cntrl.ZoomElement()
            Next
        End If
        ' Reset to Letter portrait so a definition without paper attributes does not inherit the
        ' previous page's size.
        _paper.PaperType = PaperSize.PaperTypes.Letter
        _paper.Orientation = PaperSize.PaperOrientations.Portrait
        ResizePage()

        ' Fills _pageSettings and _pageDefinitionFile; its Boolean result is not checked, and a
        ' failed fetch has already shown a message box.
        GetPageSettings()

        ' Set before parsing so element creation and any value changes during the load neither
        ' paint nor raise DataChanged.
        _init = True

        Dim xValue As String = String.Empty
        If _pageSettings IsNot Nothing Then
            If _pageSettings.Length > 0 Then
                Try
                    Dim xdoc As New XmlDocument()
                    xdoc.LoadXml(_pageSettings)
                    Me.SuspendLayout()
                    For Each xnode As XmlNode In xdoc.DocumentElement.ChildNodes
                        If xnode.NodeType = XmlNodeType.Element Then
                            ' Root children are matched by name ignoring case, and other names are
                            ' skipped. Children are handled in document order, so page must come
                            ' before body for the font and section to apply to the elements.
                            Select Case xnode.Name.ToLower()
                                Case "page" : ParsePageSetting(xnode)
                                Case "styles"
                                    Me.StyleXMLNode = xnode
                                    _styles.ParseStyles(xnode)
                                Case "body" : ParsePageBody(xnode)
                            End Select
                        End If
                    Next
                Catch ex As Exception
                    ' An error stops parsing of the remaining nodes. Elements already added stay
                    ' in the list and are still indexed below.
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End If

        ' ResumeLayout(True) runs even when nothing was parsed, which also matches the
        ' SuspendLayout inside the Try.
        Me.ResumeLayout(True)

        ' The index is rebuilt before AfterLoadPageSetting, so overrides of that method see the
        ' current load's elements. When two
        ' elements share an ID, the first one in page order wins, and elements with no ID are
        ' never indexed.
        _elementIndex.Clear()
        For i As Integer = 0 To _pageElements.Count - 1
            If _pageElements(i).ID.Length > 0 AndAlso Not _elementIndex.ContainsKey(_pageElements(i).ID) Then
                _elementIndex.Add(_pageElements(i).ID, i)
            End If
        Next

        ' Runs while _init is still True, so overrides can set element values without triggering
        ' DataChanged or a repaint.
        AfterLoadPageSetting()

        _init = False
        ' One repaint after loading clears the flag, because OnPaint skipped drawing while _init
        ' was set.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies attribute changes to one existing element. The target is named by the node's
    ''' ElementName attribute (the name is matched ignoring case) and looked up through the ID
    ''' index. Nodes without that attribute, or naming an unknown ID, are ignored. The node must be
    ''' an XmlElement, since it is cast to one before being passed on.
    ''' </summary>
    Public Sub ModifyPageSettings(ByVal xNode As XmlNode)
        Dim id As String = String.Empty
        For Each attr As XmlAttribute In xNode.Attributes
            If String.Compare(attr.Name, "ElementName", True) = 0 Then
                id = attr.Value
                Exit For
            End If
        Next
        If id.Length > 0 Then
            Dim element As PageElement = GetElementByID(id)
            If element IsNot Nothing Then
                element.ModifyAttributes(CType(xNode, XmlElement))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every child node goes through AddElement, including comments and text; names that
    ''' AddElementFromXMLNode does not recognise produce no element.
    ''' </summary>
    Private Sub ParsePageBody(ByVal xnode As XmlNode)
        For Each element As XmlNode In xnode.ChildNodes
            AddElement(element)
        Next
    End Sub

    ''' <summary>
    ''' Creates the element from the node, then hosts its named child controls on this page. Tag
    ''' points each control back to its element so OnDataChange can find it. Text boxes report on
    ''' every TextChanged and combo boxes on both text and selection changes, all through
    ''' OnDataChange, while buttons run their click actions. Returns Nothing for unrecognised nodes.
    ''' </summary>
    Public Function AddElement(ByVal node As XmlNode) As PageElement
        Dim newElement As PageElement = AddElementFromXMLNode(node)
        If newElement IsNot Nothing Then
            With newElement
                If .HasControls() Then
                    For Each cntrl As Control In .Controls
                        If cntrl.Name.Length > 0 Then
                            ' Tab order follows load order: if the page already holds 5 controls,
                            ' the next hosted control gets TabIndex 6.
                            Dim tIdx As Short = Me.Controls.Count
                            cntrl.TabIndex = tIdx + 1
                            cntrl.Tag = newElement
                            Me.Controls.Add(cntrl)
                            If TypeOf cntrl Is TextBox Then
                                AddHandler cntrl.TextChanged, AddressOf Me.TextBox_Validated
                                AddHandler cntrl.Click, AddressOf Me.PageBase_Click
                            ElseIf TypeOf cntrl Is ComboBox Then
                                AddHandler DirectCast(cntrl, ComboBox).TextChanged, AddressOf Me.ComboBox_TextChanged
                                AddHandler DirectCast(cntrl, ComboBox).SelectedIndexChanged, AddressOf Me.ComboBox_SelectedIndexChanged

                                AddHandler cntrl.Click, AddressOf Me.PageBase_Click
                            ElseIf TypeOf cntrl Is Button Then
                                AddHandler DirectCast(cntrl, Button).Click, AddressOf Me.Button_Click
                            End If
                        End If
                    Next
                End If
            End With
        End If
        Return newElement
    End Function

    ''' <summary>
    ''' Maps the node name (case-insensitive, with aliases) to an element class, parses the node
    ''' into it and appends it to _pageElements. Data elements are then registered with _dataSource
    ''' under the current section, with a column type name in SQL Server syntax that depends on the
    ''' element kind. Parse runs first because DataFieldName, ID, Code and Mandatory come from the
    ''' node. Lines, rectangles, sections and buttons are only added to the list, and unknown names
    ''' return Nothing without adding anything.
    ''' </summary>
    Private Function AddElementFromXMLNode(ByVal node As XmlNode) As PageElement

        Select Case node.Name.ToLower()
            Case "checkbox"
                Dim element As New SCheckBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName,
                                       False, element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "bit")
                Return element
            Case "combobox"
                Dim element As New SComboBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "datagrid"
                Dim element As New SDataGrid(_baseFont, _styles)
                element.Parse(node)
                _pageElements.Add(element)

                ' A data grid is registered as a table rather than a field, with one column entry
                ' per grid column in grid order.
                Dim clmns As New List(Of DalviZo.SColumn)()
                For i As Integer = 0 To element.Columns.Count - 1
                    clmns.Add(New DalviZo.SColumn(element.Columns(i).ColumnName))
                Next

                _dataSource.AddTable(element.TableName, element.Description, clmns, PageID)
                Return element
            Case "datebox"
                Dim element As New SDateBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "date")
                Return element
            Case "datetimebox"
                Dim element As New SDatetimeBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "datetime")
                Return element
            Case "image"
                Dim element As New SImage(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "image")
                Return element
            Case "labelfield"
                Dim element As New SLabelField(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "linklabel"
                Dim element As New SLinkLabel(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "")
                Return element
            ' Decorative elements have no data field, so nothing is registered for them.
            Case "line", "lines"
                Dim element As New Lines(_baseFont, _styles)
                element.Parse(node)
                _pageElements.Add(element)
                Return element
            Case "numericbox"
                Dim element As New SNumericBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "real")
                Return element
            ' Three node names create the same element; choice elements pass their Values string
            ' to the data source, where other elements pass an empty string.
            Case "multichoice", "multianswer", "multiplechoice"
                Dim element As New MultipleChoice(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       element.Values, element.ID, element.Mandatory, PageID, "nvarchar(MAX)")
                Return element
            Case "paragraph", "label"
                Dim element As New SParagraph(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "promptedtextbox"
                Dim element As New SPromptedTextBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "rectangle"
                Dim element As New Shape(Shape.ShapeTypes.Rectangle, _styles)
                element.Parse(node)
                _pageElements.Add(element)
                Return element
            ' A section changes the current section for every element that follows it in the body,
            ' until the next section node.
            Case "section"
                Dim element As PageElement = New SSection(_baseFont, _styles)
                element.Parse(node)
                _pageElements.Add(element)
                _sectionName = element.CategoryName
                _sectionDesc = element.Description
                Return element
            Case "singlechoice", "singleanswer"
                Dim element As New SingleChoice(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       element.Values, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "textbox"
                Dim element As New STextBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            Case "timebox"
                Dim element As New STimeBox(_baseFont, _styles, _sectionName)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "datetime")
                Return element
            Case "verticallabel"
                Dim element As New SVerticalLabel(_baseFont, _styles)
                element.Parse(node)
                _pageElements.Add(element)

                _dataSource.AddElement(_sectionName, _sectionDesc, element.DataFieldName, False,
                                       element.Enabled, element.Code, element.Description,
                                       String.Empty, element.ID, element.Mandatory, PageID, "nvarchar(250)")
                Return element
            ' Buttons are created and hosted but have no data field; their effect comes from
            ' OnClick action items run by Button_Click.
            Case "button"
                Dim element As New SButton(_baseFont, _styles)
                element.Parse(node)
                _pageElements.Add(element)
                Return element
        End Select
        Return Nothing
    End Function

    Private Sub ParseSectionName(ByVal node As XmlElement)
        _sectionName = String.Empty
        _sectionDesc = String.Empty
        For Each attr As XmlAttribute In node.Attributes
            If attr.Name.ToLower() = "name" Then
                _sectionName = attr.Value.ToString()
            ElseIf attr.Name.ToLower() = "desc" Then
                _sectionDesc = attr.Value.ToString()
            End If
        Next
        If _sectionDesc.Length = 0 Then _sectionDesc = _sectionName
    End Sub

    ''' <summary>
    ''' Overridable hook called from left MouseDown after an element has been selected, and only
    ''' when the page is not read-only. Setting dataChanged to True makes MouseDown run OnDataChange
    ''' for the selected element.
    ''' </summary>
    Public Overridable Sub MouseClicking(ByVal location As Point, ByRef dataChanged As Boolean)
    End Sub

    ''' <summary>
    ''' Sizes the page from the paper at the current g_ScaleRatio, and assigns Size only when it
    ''' differs to avoid a needless layout pass.
    ''' </summary>
    Private Sub ResizePage()
        If _paper Is Nothing Then
            _paper = New PaperSize()
        End If
        Dim nSize As Size = _paper.Size(g_ScaleRatio)
        If Me.Height <> nSize.Height Or Me.Width <> nSize.Width Then
            Me.Size = nSize
        End If
    End Sub

    Public Sub ResumeRefresh()
        _refreshSuspended = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Asks the usp_GetPageSettingInfo stored procedure, by page and language, for the folder and
    ''' last update date, then lets PageManager return the definition XML and the file it came from.
    ''' It returns False, and leaves _pageSettings unchanged, when no row comes back or the query
    ''' fails; errors are shown in a message box. The connection is closed in Finally whether or not
    ''' the query succeeded.
    ''' </summary>
    Private Function GetPageSettings() As Boolean
        Dim retVal As Boolean
        Dim lastUpdate As DateTime
        Dim fileName As String = String.Empty
        Dim folder As String = String.Empty
        Dim conn As New SqlConnection(g_connectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetPageSettingInfo", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@PageID", PageID))
            cmd.Parameters.Add(New SqlParameter("@languageID", g_LanguageID))
            conn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            If reader.Read() Then
                ' The file name depends only on the page ID, so page 12 uses "P12.xml".
                fileName = String.Format("P{0}.xml", PageID)
                folder = reader("folder").ToString()
                ' A null LastUpdateDate cannot be converted by CDate, so it lands in the Catch and
                ' the call returns False.
                lastUpdate = CDate(reader("LastUpdateDate"))
                retVal = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
        If retVal Then
            Dim manager As New PageManager()
            _pageSettings = manager.GetPageSetting(PageID, g_LanguageID, fileName, folder, lastUpdate, g_connectionString)
            _pageDefinitionFile = manager.TargetFile
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Applies the page node's attributes, matched ignoring case. name or id becomes PageName,
    ''' pagename becomes the field name, and paper, papersize/paper-size, orientation, font and
    ''' backcolor set the layout; missing attributes fall back to Letter, Portrait, the default font
    ''' and white. It also makes the field name the current section, so elements placed before any
    ''' section node belong to the page itself.
    ''' </summary>
    Private Sub ParsePageSetting(ByVal xnode As XmlNode)

        _pageSettingXML = xnode.OuterXml()
        Me.PageSettingXMLNode = xnode

        Dim elName As String = String.Empty
        Dim elID As String = String.Empty
        Dim paperType As String = "Letter"
        Dim pSize As String = String.Empty
        Dim orientation As String = "Portrait"
        Dim elFamily As String = String.Empty
        Dim bkColor As String = String.Empty

        For Each attr As XmlAttribute In xnode.Attributes
            Select Case attr.Name.ToLower()
                Case "name", "id" : elName = attr.Value.ToString()
                Case "pagename" : elID = attr.Value.ToString()
                Case "paper" : paperType = attr.Value.ToString
                Case "papersize", "paper-size" : pSize = attr.Value.ToString
                Case "orientation" : orientation = attr.Value.ToString
                Case "font" : elFamily = attr.Value.ToString()
                Case "backcolor" : bkColor = attr.Value.ToString()
            End Select
        Next

        Me.PageName = elName

        _pageFieldName = elID
        ' The section is copied before the fallback below, so it stays empty when the node has no
        ' pagename attribute.
        _sectionName = _pageFieldName
        _sectionDesc = _pageFieldName

        _baseFont = ParseFont(elFamily)

        ParsePageSize(paperType, pSize, orientation)

        ' A missing backcolor resets the colour to white, so a reloaded page does not keep the
        ' previous page's colour.
        If bkColor.Length > 0 Then
            Me.BackColor = ParseColor(bkColor)
        Else
            Me.BackColor = Color.White
        End If

        ' Derives a field name from PageName: spaces become underscores and leading underscores
        ' are stripped, so " Daily Log" gives "_Daily_Log" and then "Daily_Log".
        If _pageFieldName.Length = 0 Then
            _pageFieldName = PageName.Replace(" ", "_")
            While _pageFieldName.StartsWith("_")
                _pageFieldName = _pageFieldName.Substring(1, _pageFieldName.Length - 1)
            End While
        End If
    End Sub

    ''' <summary>
    ''' Sets orientation first (anything other than Landscape, ignoring case, means Portrait), then
    ''' the paper type, then resizes the page. Unknown paper names leave the type as it was, which
    ''' is Letter right after LoadPageSetting's reset.
    ''' </summary>
    Private Sub ParsePageSize(ByVal paperType As String, ByVal pSize As String, ByVal orientation As String)

        Dim nHeight, nWidth As Integer
        If String.Compare(orientation, "Landscape", True) = 0 Then
            _paper.Orientation = PaperSize.PaperOrientations.Landscape
        Else
            _paper.Orientation = PaperSize.PaperOrientations.Portrait
        End If
        Select Case paperType.ToLower()
            Case "legal" : _paper.PaperType = PaperSize.PaperTypes.Legal
            Case "letter" : _paper.PaperType = PaperSize.PaperTypes.Letter
            Case "a4" : _paper.PaperType = PaperSize.PaperTypes.A4
            Case "b4" : _paper.PaperType = PaperSize.PaperTypes.B4
            ' A custom size needs two positive numbers separated by a comma, taken in the order
            ' given: "1100,850" gives Custom with New Size(1100, 850), while "1100" alone or
            ' "0,850" falls back to Letter.
            Case "custom"
                Dim pSizes As String() = pSize.Split(","c)
                If pSizes.Count > 1 Then
                    If IsNumeric(pSizes(0)) Then nHeight = Val(pSizes(0))
                    If IsNumeric(pSizes(1)) Then nWidth = Val(pSizes(1))
                End If
                If (nHeight > 0 And nWidth > 0) Then
                    _paper.PaperType = PaperSize.PaperTypes.Custom
                    _paper.CustomSize = New Size(nHeight, nWidth)
                Else
                    _paper.PaperType = PaperSize.PaperTypes.Letter
                End If
        End Select
        ResizePage()
    End Sub

    ''' <summary>
    ''' Fills the page from _dataSource: grids get their whole table, and other elements with a
    ''' DataFieldName get the value stored under their CategoryName and field. OnDataChange follows
    ''' each value so dependent actions take effect, which outside a load also raises DataChanged
    ''' once per bound element. Does nothing when no data source is set.
    ''' </summary>
    Public Overridable Sub PopulateData()
        If _dataSource IsNot Nothing Then
            For Each oElement In _pageElements
                If oElement.Type = PageElement.ElementTypes.DataGrid Then
                    Dim dTable As STable = _dataSource.GetDataTable(CType(oElement, SDataGrid).TableName)
                    CType(oElement, SDataGrid).PopulateData(dTable)
                Else
                    If oElement.DataFieldName.Length > 0 Then
                        Select Case oElement.Type
                            Case PageElement.ElementTypes.DataGrid
                            Case PageElement.ElementTypes.ComboBox
                                oElement.SetElementValue(_dataSource.GetValue(oElement.CategoryName, oElement.DataFieldName))
                                OnDataChange(oElement)
                            Case Else
                                oElement.SetElementValue(_dataSource.GetValue(oElement.CategoryName, oElement.DataFieldName))
                                OnDataChange(oElement)
                        End Select
                    End If
                End If
            Next
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Draws once in Print mode, which skips the watermark and lets elements draw for print, then
    ''' returns to Screen mode for the next on-screen paint.
    ''' </summary>
    Public Overridable Sub PrintPage(ByVal canvas As Graphics)
        DrawMode = PageElement.DrawModes.Print
        DrawPage(canvas)
        DrawMode = PageElement.DrawModes.Screen
    End Sub

    ''' <summary>
    ''' Returns -1 when no element has that ID or the element is not a single-choice element.
    ''' </summary>
    Public Function GetSingleChoiceSelectedIndex(ByVal elementName As String) As Short
        Dim retVal As Short = -1
        Dim element As PageElement = GetElementByID(elementName)
        If element IsNot Nothing Then
            If element.Type = PageElement.ElementTypes.SingleChoice Then
                retVal = CType(element, SingleChoice).SelectedIndex
            End If
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Overridable hook run at the end of LoadPageSetting, after the ID index is built and while
    ''' _init is still set.
    ''' </summary>
    Public Overridable Sub AfterLoadPageSetting()
    End Sub

    Private Sub RedrawPage()
        If Not _refreshSuspended Then
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Works out the changed element and its value as a string. Hosted text and combo boxes find
    ''' their element through Tag and report their Text. A checkbox reports "True" when checked and
    ''' an empty string otherwise, choice elements report SelectedAnswer, and others report Value.
    ''' The element's OnDataChange actions then run from level 1, and DataChanged is raised unless a
    ''' load is in progress. A sender of any other type runs no actions but still raises
    ''' DataChanged.
    ''' </summary>
    Public Sub OnDataChange(ByVal sender As Object)
        Dim element As PageElement = Nothing
        Dim sValue As String = String.Empty
        If TypeOf sender Is TextBox Then
            element = CType(DirectCast(sender, TextBox).Tag, PageElement)
            sValue = DirectCast(sender, TextBox).Text
        ElseIf TypeOf sender Is ComboBox Then
            element = CType(DirectCast(sender, ComboBox).Tag, PageElement)
            sValue = DirectCast(sender, ComboBox).Text
        ElseIf TypeOf sender Is PageElement Then
            element = CType(sender, PageElement)
            Select Case element.Type
                Case PageElement.ElementTypes.CheckBox : If DirectCast(element, SCheckBox).Checked Then sValue = "True"
                Case PageElement.ElementTypes.SingleChoice : sValue = DirectCast(element, SingleChoice).SelectedAnswer
                Case PageElement.ElementTypes.MultiChoice : sValue = DirectCast(element, MultipleChoice).SelectedAnswer
                Case Else : sValue = element.Value
            End Select
        End If
        If element IsNot Nothing Then
            ' Layout is suspended while actions may hide, show or change many elements, so the
            ' page lays out once afterwards.
            Me.SuspendLayout()
            SetChildValue(element, sValue, 1)
            Me.ResumeLayout()
        End If
        If Not _init Then
            RaiseEvent DataChanged(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Runs the element's OnDataChange action items. Each action names one or more target IDs
    ''' separated by "|". For every target found, a value matching OnValue first applies SetValue (a
    ''' formula when it starts with "="), then enables, disables, hides or shows the target. Whether
    ''' or not the value matched, a target with children is then processed with its own current
    ''' value, one level deeper. Example: A targets "B|C" with OnValue "Yes|Y" and Hide; the value
    ''' "y" hides B and C, and if B has children SetChildValue(B, B.Value, 2) follows.
    ''' </summary>
    Private Sub SetChildValue(ByVal element As PageElement, ByVal value As String, ByVal level As Short)
        For Each action As ActionItem In element.Actions.ActionItems
            If action.HandlerType = ActionItem.HandlerTypeEnums.OnDataChange Then
                Dim elements As String() = action.Element.Split("|")
                For Each elementName In elements
                    Dim childElement As PageElement = GetElementByID(elementName)
                    If childElement IsNot Nothing Then
                        ' Unknown target IDs are skipped silently; only the match decides whether
                        ' the target's value and state change.
                        If ValueMatch(value, action.OnValue) Then
                            If action.HasValueToChange Then childElement.SetElementValue(BuildSetValue(action.SetValue))
                            Select Case action.ActionType
                                Case ActionItem.ActionTypeEnums.ChangeValue
                                Case ActionItem.ActionTypeEnums.Disable : childElement.Enabled = False
                                Case ActionItem.ActionTypeEnums.Enable : childElement.Enabled = True
                                Case ActionItem.ActionTypeEnums.Hide : childElement.Visible = False
                                Case ActionItem.ActionTypeEnums.Visible : childElement.Visible = True
                            End Select
                        End If
                        ' Depth starts at 1 and recursion stops once a call is at level 10, so
                        ' chains of actions, including circular ones, end after at most ten nested
                        ' calls.
                        If childElement.Children.Count > 0 And level < 10 Then
                            Select Case childElement.Type
                                ' A nested checkbox passes its Boolean Checked, which arrives as
                                ' "True" or "False", while OnDataChange passes "True" or an empty
                                ' string for the same checkbox, so OnValue patterns see different
                                ' text at the two levels.
                                Case PageElement.ElementTypes.CheckBox : SetChildValue(childElement, DirectCast(childElement, SCheckBox).Checked, level + 1)
                                Case PageElement.ElementTypes.SingleChoice : SetChildValue(childElement, DirectCast(childElement, SingleChoice).SelectedAnswer, level + 1)
                                Case PageElement.ElementTypes.MultiChoice : SetChildValue(childElement, DirectCast(childElement, MultipleChoice).SelectedAnswer, level + 1)
                                Case Else : SetChildValue(childElement, childElement.Value, level + 1)
                            End Select
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Leading spaces are trimmed, and a value starting with "=" is treated as a formula. Bracketed
    ''' element IDs are replaced by those elements' values, and the text is evaluated by Eval. Any
    ''' evaluation error gives an empty string, and other values are returned as they are apart from
    ''' the trim. Example: "=[Qty]*2" with Qty holding "3" sends "3*2" to Eval.Execute.
    ''' </summary>
    Private Function BuildSetValue(ByVal formula As String) As String
        Dim sValue As String = formula
        If sValue.Length > 0 Then
            sValue = formula.TrimStart()
            If sValue.StartsWith("=") Then
                sValue = sValue.Substring(1, sValue.Length - 1)
                Try
                    Dim bFormula As String = BuildFormula(sValue)
                    ' An empty formula is not evaluated; DBNull.Value turns into an empty string
                    ' through ToString.
                    Dim result As Object = If(bFormula.Length > 0, New Eval().Execute(bFormula), DBNull.Value)
                    sValue = result.ToString()
                Catch ex As Exception
                    sValue = String.Empty
                End Try
            End If
        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Repeatedly replaces the first bracketed ID with that element's Value. Replace swaps every
    ''' occurrence of the same reference at once, so "[Qty]+[Qty]" with Qty "4" becomes "4+4" in one
    ''' step. The loop ends when no "[" is left or the next reference is unknown, which leaves the
    ''' rest of the text unchanged.
    ''' </summary>
    Private Function BuildFormula(ByVal baseFormula As String) As String
        Dim sValue As String = baseFormula
        While True
            Dim bracketStart = sValue.IndexOf("[")
            If bracketStart < 0 Then
                Exit While
            End If
            Dim bracketEnd = sValue.IndexOf("]")
            ' Uses the first "]" in the whole text. The loop stops when that bracket comes before
            ' the "[" or the name between them is shorter than two characters, so "[A]" is left as
            ' typed while "[AB]" is looked up.
            If (bracketEnd - 1 <= bracketStart + 1) Then
                Exit While
            End If
            Dim elementName As String = sValue.Substring(bracketStart + 1, bracketEnd - bracketStart - 1)
            If elementName.Length > 0 Then
                Dim element As PageElement = GetElementByID(elementName)
                If element IsNot Nothing Then
                    Dim eValue As String = element.Value
                    sValue = sValue.Replace("[" & elementName & "]", eValue)
                Else
                    Exit While
                End If
            End If
        End While
        Return sValue
    End Function

    ''' <summary>
    ''' Decides whether an action fires. An empty pattern matches only an empty value. Otherwise the
    ''' pattern is a "|" list compared with the value ignoring case, and a leading "!" inverts it.
    ''' "Yes|Y" matches "y", "!No" matches anything except "no", and a lone "!" matches every
    ''' non-empty value.
    ''' </summary>
    Private Function ValueMatch(ByVal value As String, ByVal valuesToMatch As String) As Boolean
        If valuesToMatch.Length = 0 Then
            If value.Length = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            If valuesToMatch.StartsWith("!") Then
                Dim values As String() = valuesToMatch.Substring(1, valuesToMatch.Length - 1).Split("|"c)
                For i As Integer = 0 To values.Length - 1
                    If value.ToLower() = values(i).ToLower() Then
                        Return False
                    End If
                Next
                Return True
            Else
                Dim values As String() = valuesToMatch.Split("|"c)
                For i As Integer = 0 To values.Length - 1
                    If value.ToLower() = values(i).ToLower() Then
                        Return True
                    End If
                Next
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Skips drawing while a load is in progress, so half-built element lists are never painted.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Not _init Then
            DrawPage(e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as GetElementByID, by element ID through the index.
    ''' </summary>
    Public Function FingPageElementByName(ByVal name As String) As PageElement
        Return GetElementByID(name)
    End Function

    ''' <summary>
    ''' Looks the ID up in the index built by LoadPageSetting. An empty ID or an unknown one gives
    ''' Nothing, and when IDs are duplicated only the first element in page order can be found.
    ''' </summary>
    Public Function GetElementByID(ByVal id As String) As PageElement
        If _pageElements IsNot Nothing And id.Length > 0 Then
            If _elementIndex.ContainsKey(id) Then
                Return _pageElements(_elementIndex(id))
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the first data grid whose TableName matches ignoring case and asks it for the header
    ''' element with the given code; returns Nothing when no grid matches.
    ''' </summary>
    Public Function GetTableHeaderItem(ByVal tableName As String, ByVal code As String) As PageElement
        If _pageElements IsNot Nothing Then
            For i As Integer = 0 To _pageElements.Count - 1
                If _pageElements(i).Type = PageElement.ElementTypes.DataGrid Then
                    If String.Compare(CType(_pageElements(i), SDataGrid).TableName, tableName, True) = 0 Then
                        Return CType(_pageElements(i), SDataGrid).GetTableHeaderElement(code)
                    End If
                End If
            Next
            Return Nothing
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the zoomed top Y of the first grid whose TableName matches ignoring case, or 0 when
    ''' no grid matches.
    ''' </summary>
    Public Function GetTableTop(ByVal tableName As String) As Integer
        Dim cTop As Integer
        If _pageElements IsNot Nothing Then
            For i As Integer = 0 To _pageElements.Count - 1
                If _pageElements(i).Type = PageElement.ElementTypes.DataGrid Then
                    If String.Compare(CType(_pageElements(i), SDataGrid).TableName, tableName, True) = 0 Then
                        Return CType(_pageElements(i), SDataGrid).ZoomLocation.Y
                    End If
                End If
            Next
        End If
        Return cTop
    End Function

    ''' <summary>
    ''' Unlike ID lookups this scans the list and compares codes ignoring case, returning the first
    ''' element in page order with that code.
    ''' </summary>
    Public Function GetElementByCode(ByVal code As String) As PageElement
        If _pageElements IsNot Nothing Then
            For i As Integer = 0 To _pageElements.Count - 1
                If String.Compare(_pageElements(i).Code, code, True) = 0 Then
                    Return _pageElements(i)
                End If
            Next
            Return Nothing
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the element's display text through GetElementText, or an empty string when the ID is
    ''' unknown.
    ''' </summary>
    Public Function GetElementText(ByVal elementName As String) As String
        Dim returnValue As String = String.Empty
        Dim element As PageElement = GetElementByID(elementName)
        If element IsNot Nothing Then
            returnValue = element.GetElementText()
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Sets the element's value and writes it straight to the data source when the element is
    ''' bound. No OnDataChange actions run and no DataChanged is raised, so dependent elements do
    ''' not react.
    ''' </summary>
    Public Sub SetElementValue(ByVal elementID As String, ByVal value As String)
        Dim element As PageElement = GetElementByID(elementID)
        If element IsNot Nothing Then
            element.SetElementValue(value)
            If element.DataFieldName.Length > 0 Then
                _dataSource.SetValue(element.CategoryName, element.DataFieldName, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns GetElementValue's result for the element, or an empty string when the ID is unknown.
    ''' </summary>
    Public Function GetElementValue(ByVal elementID As String) As String
        Dim returnValue As String = String.Empty
        Dim element As PageElement = GetElementByID(elementID)
        If element IsNot Nothing Then
            returnValue = element.GetElementValue()
        End If
        Return returnValue
    End Function

    Public Sub ChangeElementCaption(ByVal elementID As String, ByVal caption As String)
        Dim element As PageElement = GetElementByID(elementID)
        If element IsNot Nothing Then
            element.ChangeCaption(caption)
        End If
    End Sub

    ''' <summary>
    ''' Sets Enabled on every element, which needs a loaded page because the list is read without a
    ''' Nothing check.
    ''' </summary>
    Public Sub EnablePage(ByVal enabled As Boolean)
        For Each element As PageElement In _pageElements
            element.Enabled = enabled
        Next
    End Sub

    ''' <summary>
    ''' Overridable hook with no behaviour here.
    ''' </summary>
    Public Overridable Sub EndEdit()
    End Sub

    Private Function ScrollToControlonPanel(ByVal thisContainer As Control, ByVal offset As Point, ByVal controlToSearch As String) As Boolean
        For Each cntrl As Control In thisContainer.Controls
            If cntrl.Name.ToLower = controlToSearch.ToLower Then
                Dim args As New EnsurePageControlVisibleEventArgs()
                args.Offset = New Point(cntrl.Location.X, cntrl.Location.Y + 10 + offset.Y)
                RaiseEvent EnsurePageControlVisible(Me, args)
                Return True
            Else
                If cntrl.Controls.Count > 0 Then
                    ScrollToControlonPanel(cntrl, New Point(thisContainer.Left + offset.X, thisContainer.Top + offset.Y), controlToSearch)
                End If
            End If
        Next
        Return False
    End Function

    Public Sub SuspendRefresh()
        _refreshSuspended = True
    End Sub

    ''' <summary>
    ''' Despite its name, AddElement attaches this to TextChanged, so hosted text boxes report on
    ''' every keystroke, while AddATextBox attaches it to Validated.
    ''' </summary>
    Friend Overloads Sub TextBox_Validated(ByVal sender As Object, ByVal e As EventArgs)
        OnDataChange(sender)
    End Sub

    ''' <summary>
    ''' Expects the button's Tag to be the SButton element set by AddElement. The element's OnClick
    ''' actions run from level 1, then DataChanged is raised even during a load. A failure,
    ''' including a Tag that is not an SButton, is shown in a message box, and the page repaints
    ''' either way.
    ''' </summary>
    Friend Overloads Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cntrl As Button = sender
        If cntrl.Tag IsNot Nothing Then
            Try
                Dim element As SButton = CType(cntrl.Tag, SButton)
                OnElementClick(element, 1)
                RaiseEvent DataChanged(Me, New EventArgs)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
            Invalidate()
        End If
        cntrl = Nothing
    End Sub

    ''' <summary>
    ''' Runs the OnClick action items for each target ID listed with "|". Unlike SetChildValue there
    ''' is no value test: SetValue is applied as literal text without formula handling, and the
    ''' action type is applied every time. Targets that have children then go through SetChildValue
    ''' with their own current values, one level deeper, with the same limit of 10.
    ''' </summary>
    Private Sub OnElementClick(ByVal element As PageElement, ByVal level As Short)
        For Each action As ActionItem In element.Actions.ActionItems
            If action.HandlerType = ActionItem.HandlerTypeEnums.OnClick Then
                Dim childElements As String() = action.Element.Split("|")
                For Each childElement As String In childElements
                    Dim cElement As PageElement = GetElementByID(childElement)
                    If cElement IsNot Nothing Then
                        If action.HasValueToChange Then cElement.SetElementValue(action.SetValue)
                        Select Case action.ActionType
                            Case ActionItem.ActionTypeEnums.Disable : cElement.Enabled = False
                            Case ActionItem.ActionTypeEnums.Enable : cElement.Enabled = True
                            Case ActionItem.ActionTypeEnums.Hide : cElement.Visible = False
                            Case ActionItem.ActionTypeEnums.Visible : cElement.Visible = True
                            Case ActionItem.ActionTypeEnums.ChangeValue
                        End Select
                        If cElement.Children.Count > 0 And level < 10 Then
                            Select Case cElement.Type
                                Case PageElement.ElementTypes.CheckBox : SetChildValue(cElement, DirectCast(cElement, SCheckBox).Checked, level + 1)
                                Case PageElement.ElementTypes.SingleChoice : SetChildValue(cElement, DirectCast(cElement, SingleChoice).SelectedAnswer, level + 1)
                                Case PageElement.ElementTypes.MultiChoice : SetChildValue(cElement, DirectCast(cElement, MultipleChoice).SelectedAnswer, level + 1)
                                Case Else : SetChildValue(cElement, cElement.Value, level + 1)
                            End Select
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Friend Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        OnDataChange(sender)
    End Sub

    Friend Sub ComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        OnDataChange(sender)
    End Sub

    ''' <summary>
    ''' Asks every element to write its own data to _dataSource; the loop variable named page holds
    ''' each element in turn.
    ''' </summary>
    Public Overridable Sub CheckInData()
        For Each page As PageElement In PageElements
            page.WriteData(_dataSource)
        Next
    End Sub

    ''' <summary>
    ''' Returns the first element in page order that is editable, mandatory and has no value. When
    ''' the page itself is read-only, or every mandatory element is filled, it returns Nothing.
    ''' </summary>
    Public Function GetIncompleteMandatoryElement() As PageElement
        If Not [ReadOnly] Then
            For Each element As PageElement In PageElements
                If Not element.ReadOnly Then
                    If element.Mandatory Then
                        If Not element.HasValue Then
                            Return element
                        End If
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the current zoom to every element and wrapped control, then resizes the page; does
    ''' nothing before a page has been loaded.
    ''' </summary>
    Public Sub ZoomPage()

        If _pageElements IsNot Nothing Then
            Me.SuspendLayout()
            For Each element In _pageElements
                element.ZoomElement()
            Next
            For Each cntrl As CustomControl In _customControls
                cntrl.ZoomElement()
            Next
            ResizePage()
            Me.ResumeLayout(True)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first element in page order under the point. A data grid is asked for the item
    ''' inside it, and when it has none the grid is skipped rather than returned itself.
    ''' </summary>
    Public Function GetPageElementAt(ByVal loc As Point) As PageElement
        For Each element As PageElement In _pageElements
            If element.Type = PageElement.ElementTypes.DataGrid Then
                Dim selected As PageElement = CType(element, SDataGrid).GetItemAt(loc)
                If selected Is Nothing Then
                    Continue For
                Else
                    Return selected
                End If
            End If
            If element.HitTest(loc, True) Then
                Return element
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Requires a stored code longer than one character. When the code before any comma is empty,
    ''' DefinitionNotFound is raised instead of opening the form, and FullView is set when
    ''' g_userType is above 1.
    ''' </summary>
    Private Sub mnuWhatIsThis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWhatIsThis.Click
        If _whatIsThisCode.Length > 1 Then
            Dim code As String = GetCCode()
            If code.Length = 0 Then
                RaiseEvent DefinitionNotFound(Me, e)
            Else
                Dim oForm As New WhatIsThisForm()
                oForm.ConnectionString = g_connectionString
                oForm.Code = code
                oForm.FullView = CBool(g_userType > 1)
                oForm.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the text before the first comma, trimmed at the end, when a comma appears after the
    ''' first character; otherwise the whole text trimmed. "AB12, note" gives "AB12", while ",x" has
    ''' its comma at position 0 and comes back whole.
    ''' </summary>
    Private Function GetCCode() As String
        If _whatIsThisCode.IndexOf(",") > 0 Then
            Return _whatIsThisCode.Split(","c)(0).TrimEnd()
        Else
            Return _whatIsThisCode.Trim
        End If
    End Function

    ''' <summary>
    ''' An empty ID clears every highlight. Otherwise each element whose ID equals the given one is
    ''' highlighted and all others are cleared, so duplicate IDs are all highlighted, unlike the
    ''' index, which only finds the first.
    ''' </summary>
    Public Sub HighlightElement(ByVal elementID As String)
        If elementID.Length = 0 Then
            For Each element As PageElement In _pageElements
                element.Highlight = False
            Next
        Else
            For Each element As PageElement In _pageElements
                If element.ID = elementID Then
                    element.Highlight = True
                Else
                    element.Highlight = False
                End If
            Next
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Non-grid elements lose their highlight, while grids whose TableName matches ignoring case
    ''' pass the request to their header; other grids are left as they are.
    ''' </summary>
    Public Sub HighlightTableHeaderElement(ByVal tableName As String, ByVal elementName As String)
        If _pageElements IsNot Nothing Then
            For i As Integer = 0 To _pageElements.Count - 1
                If _pageElements(i).Type = PageElement.ElementTypes.DataGrid Then
                    If String.Compare(CType(_pageElements(i), SDataGrid).TableName, tableName, True) = 0 Then
                        CType(_pageElements(i), SDataGrid).HighlightTableHeaderElement(elementName)
                        Invalidate()
                    End If
                Else
                    _pageElements(i).Highlight = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the definition editor for the code taken from the last right-clicked element, or
    ''' raises DefinitionNotFound when no code can be taken.
    ''' </summary>
    Private Sub mnuEditDef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditDef.Click
        Dim code As String = GetCCode()
        If code.Length > 0 Then
            Dim oForm As New DDItemEditor()
            oForm.ConnectionString = g_connectionString
            oForm.Code = code
            oForm.ShowDialog()
        Else
            RaiseEvent DefinitionNotFound(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Finds every element that owns a control with the clicked control's Name and raises
    ''' ElementClick for each, so elements sharing a control name each get an event.
    ''' </summary>
    Private Sub PageBase_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each pElement As PageElement In _pageElements
            For Each cntrl In pElement.Controls
                If cntrl.Name = DirectCast(sender, Control).Name Then
                    RaiseEvent ElementClick(pElement, e)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' A left click first scans elements whose HistTestLevel is 0 in page order and stops at the
    ''' first hit. A checkbox toggles when enabled and the page is not read-only, while grids and
    ''' choice elements only mark the data as changed. Link labels may open their link, and other
    ''' listed types just raise ElementClick. In edit mode, if nothing was hit, elements with a
    ''' non-zero HistTestLevel are tried next. A right click on an element with a code longer than
    ''' three characters stores the code and opens the context menu at the cursor.
    ''' </summary>
    Private Sub PageBase_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Dim dataChanged As Boolean
        Dim clickChanged As Boolean
        If e.Button = Windows.Forms.MouseButtons.Left Then
            For i As Integer = 0 To _pageElements.Count - 1
                ' Cleared at each step so that, if the loop ends without a hit, no stale selection
                ' remains.
                If _selectedElement IsNot Nothing Then
                    _selectedElement = Nothing
                End If
                Dim element As PageElement = _pageElements(i)
                If element.HistTestLevel = 0 Then
                    Select Case element.Type
                        Case PageElement.ElementTypes.CheckBox
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                Dim checkElement As SCheckBox = CType(_selectedElement, SCheckBox)
                                If checkElement.Enabled And Not [ReadOnly] Then
                                    checkElement.Checked = Not checkElement.Checked
                                    dataChanged = True
                                End If
                                RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Exit For
                            End If
                        Case PageElement.ElementTypes.DataGrid
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                If _selectedElement.Enabled And Not [ReadOnly] Then
                                    dataChanged = True
                                End If
                                RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Exit For
                            End If
                        ' Outside edit mode the click follows the link. In edit mode it only
                        ' selects the element, unless Ctrl alone is held, which also follows the
                        ' link.
                        Case PageElement.ElementTypes.LinkLabel
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                Dim executeScript As Boolean = Not EditMode
                                If Control.ModifierKeys = Keys.Control Then executeScript = True
                                If Not executeScript Then
                                    RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Else
                                    Dim lnkLabel As SLinkLabel = CType(_selectedElement, SLinkLabel)
                                    If lnkLabel.LinkURL.Length > 0 Then
                                        Try
                                            Process.Start(lnkLabel.LinkURL)
                                        Catch ex As Exception
                                            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                                        End Try
                                        ' Returns at once after starting the link, so the hook,
                                        ' OnDataChange and the repaint below are skipped.
                                        Exit Sub
                                    End If
                                    lnkLabel = Nothing
                                End If
                                Exit For
                            End If
                        Case PageElement.ElementTypes.MultiChoice
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                If _selectedElement.Enabled And Not [ReadOnly] Then
                                    dataChanged = True
                                End If
                                RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Exit For
                            End If
                        Case PageElement.ElementTypes.SingleChoice
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                If _selectedElement.Enabled And Not [ReadOnly] Then
                                    dataChanged = True
                                End If
                                RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Exit For
                            End If
                        ' Elements whose values are edited through hosted controls, and static
                        ' ones, are only selected on click; their changes come through the control
                        ' handlers instead.
                        Case PageElement.ElementTypes.ComboBox, PageElement.ElementTypes.DateBox,
                             PageElement.ElementTypes.Label, PageElement.ElementTypes.Labelfield,
                             PageElement.ElementTypes.NumericBox, PageElement.ElementTypes.Paragraph,
                             PageElement.ElementTypes.PromptedTextBox, PageElement.ElementTypes.TextBox,
                             PageElement.ElementTypes.TimeBox, PageElement.ElementTypes.VerticalLabel, PageElement.ElementTypes.Button
                            If element.HitTest(e.Location, True) Then
                                _selectedElement = _pageElements(i)
                                RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                                Exit For
                            End If
                        ' Element types not listed above, such as lines, shapes and sections, are
                        ' never selected by the first scan.
                        Case Else
                            If _selectedElement IsNot Nothing Then
                                _selectedElement = Nothing
                            End If
                    End Select
                End If
                element = Nothing
            Next
            ' Elements with a non-zero HistTestLevel can only be selected in edit mode, and only
            ' when no element in the first scan was hit.
            If _selectedElement Is Nothing And EditMode Then
                For i As Integer = 0 To _pageElements.Count - 1
                    If _selectedElement IsNot Nothing Then
                        _selectedElement = Nothing
                    End If
                    Dim element As PageElement = _pageElements(i)
                    If element.HistTestLevel <> 0 Then
                        If element.HitTest(e.Location, True) Then
                            _selectedElement = _pageElements(i)
                            RaiseEvent ElementClick(_selectedElement, New System.EventArgs)
                            Exit For
                        End If
                    End If
                    element = Nothing
                Next
            End If
            ' The hook runs only on editable pages, and OnDataChange runs when either the click
            ' itself or the hook reported a change.
            If _selectedElement IsNot Nothing Then
                If Not [ReadOnly] Then
                    _recentlyChangedElement = _selectedElement
                    MouseClicking(e.Location, clickChanged)
                End If
                If dataChanged Or clickChanged Then
                    _recentlyChangedElement = _selectedElement
                    OnDataChange(_selectedElement)
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' GetPageElementAt, unlike the scan above, considers every element type and reaches
            ' items inside data grids.
            Dim element As PageElement = GetPageElementAt(e.Location)
            If element IsNot Nothing Then
                If element.Code.Length > 3 Then
                    _whatIsThisCode = element.Code
                    ContextMenuStrip1.Show(Cursor.Position.X, Cursor.Position.Y)
                End If
            End If
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Adds the box only if no control on the page already has its Name. Unlike element controls,
    ''' it reports on Validated, that is once focus leaves, rather than on each keystroke. Tag is
    ''' not set here; OnDataChange finds the element through Tag, so a box without a PageElement Tag
    ''' only raises DataChanged.
    ''' </summary>
    Protected Sub AddATextBox(ByVal box As TextBox)
        Dim _exist As Boolean
        For Each cntrl As Control In Me.Controls
            If cntrl.Name = box.Name Then
                _exist = True
                Exit For
            End If
        Next
        If Not _exist Then
            AddHandler box.Validated, AddressOf TextBox_Validated
            AddHandler box.Click, AddressOf PageBase_Click
            Me.Controls.Add(box)
        End If
    End Sub

    ''' <summary>
    ''' Looks for a control with the box's Name, but unhooks and removes the instance passed in,
    ''' which is the one AddATextBox hooked.
    ''' </summary>
    Protected Sub RemoveATextBox(ByVal box As TextBox)
        Dim _exist As Boolean
        For Each cntrl As Control In Me.Controls
            If cntrl.Name = box.Name Then
                _exist = True
                Exit For
            End If
        Next
        If _exist Then
            RemoveHandler box.Validated, AddressOf TextBox_Validated
            RemoveHandler box.Click, AddressOf PageBase_Click
            Me.Controls.Remove(box)
        End If
    End Sub

End Class
