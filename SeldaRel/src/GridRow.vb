' Represents one row of a grid on a form page as a list of child page elements, built either from
' a row XML node by ParseRow or from column templates by AddColumns. Both builders create the
' elements, give their Windows Forms controls row-specific names and add those controls to the
' row's own Controls collection. Offset, ReadOnly, Enabled, zoom and clearing are pushed down to
' every child element, and Draw places the children at the zoomed location once before painting
' them. Data moves between the elements and an SDataRow through PopulateData and UpdateRowData,
' matched by data field name. Clicks arrive through HitTest, which raises DataChanged when an
' editable check box or single choice is hit.
Imports DalviZo
Imports PtDataAdaptor
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Public Class GridRow
    Inherits PageElement
    ''' <summary>
    ''' Raised through OnDataChange when HitTest finds an editable check box or single choice under
    ''' the click.
    ''' </summary>
    Public Event DataChanged As EventHandler
    Private _pageFieldName As String = String.Empty 'the field name as in the Page
    ''' <summary>
    ''' While True, OnDataChange raises no DataChanged event.
    ''' </summary>
    Private _init As Boolean 'in the middle of locatiing to a record
    ''' <summary>
    ''' The row's child elements in creation order. HitTest, GetElementByID and
    ''' GetElementByDataFieldName return the first match in this order.
    ''' </summary>
    Friend _elements As List(Of PageElement)
    ''' <summary>
    ''' Filled only by ParseRow, through AddColumn, and only for data-entry elements whose data
    ''' field name is not empty.
    ''' </summary>
    Private _columns As List(Of SColumn)
    Private _controls As List(Of Control)
    ''' <summary>
    ''' Pairs a column name with a string value. The parameterless constructor sets both to empty
    ''' strings rather than Nothing.
    ''' </summary>
    Private Class DataItem
        Sub New()
            ColumnName = String.Empty
            Value = String.Empty
        End Sub
        Sub New(ByVal columnName As String, ByVal value As String)
            Me.ColumnName = columnName
            Me.Value = value
        End Sub
        Property ColumnName As String
        Property Value As String
    End Class
    Private _RowIindex As Integer
    ''' <summary>
    ''' The base constructor gets an empty string. Font is then assigned from the same baseFont, and
    ''' all three lists start empty rather than Nothing.
    ''' </summary>
    Sub New(ByVal baseFont As Font, ByVal styles As Styles)
        MyBase.New(baseFont, styles, String.Empty)
        Font = baseFont
        _elements = New List(Of PageElement)
        _columns = New List(Of SColumn)
        _controls = New List(Of Control)
    End Sub
    ''' <summary>
    ''' The row has no single value of its own and any assigned value is dropped. Its data is read
    ''' and written per element through PopulateData and UpdateRowData.
    ''' </summary>
    Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property
    ReadOnly Property Columns As List(Of SColumn)
        Get
            Return _columns
        End Get
    End Property
    ReadOnly Property Elements As List(Of PageElement)
        Get
            Return _elements
        End Get
    End Property
    ''' <summary>
    ''' Setting the row's offset gives every child element the same point.
    ''' </summary>
    Overrides Property Offset As Point
        Get
            Return MyBase.Offset
        End Get
        Set(value As Point)
            MyBase.Offset = value
            For Each elem In _elements
                elem.Offset = value
            Next
        End Set
    End Property
    Property RowIindex() As Integer
        Get
            Return _RowIindex
        End Get
        Set(ByVal value As Integer)
            _RowIindex = value
        End Set
    End Property
    ''' <summary>
    ''' The setter pushes the flag to every child. HitTest also checks the row's own flag before
    ''' toggling a check box.
    ''' </summary>
    Overrides Property [ReadOnly] As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
            For Each elem In _elements
                elem.ReadOnly = value
            Next
        End Set
    End Property
    ''' <summary>
    ''' Resets only the visible values of data-entry elements. Each text, date, time, numeric and
    ''' combo box is blanked, check boxes are unchecked and single choices lose their answer. A
    ''' value is assigned only when something is set, so elements that are already empty are not
    ''' written. Multiple choice is cleared by its own ClearData. Grids, rectangles, paragraphs,
    ''' sections and any type not listed are left as they are.
    ''' </summary>
    Sub ClearData()
        For Each elem In _elements
            Select Case elem.Type
                Case ElementTypes.CheckBox
                    Dim c As SCheckBox = CType(elem, SCheckBox)
                    If c.Checked Then c.Checked = False
                    c = Nothing
                Case ElementTypes.SingleChoice
                    Dim c As SingleChoice = CType(elem, SingleChoice)
                    If c.SelectedAnswer.Length > 0 Then c.SelectedAnswer = String.Empty
                    c = Nothing
                Case ElementTypes.DateBox
                    Dim c As SDateBox = CType(elem, SDateBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.ComboBox
                    Dim c As SComboBox = CType(elem, SComboBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.MultiChoice
                    Dim mc As MultipleChoice = CType(elem, MultipleChoice)
                    mc.ClearData()
                Case ElementTypes.NumericBox
                    Dim c As SNumericBox = CType(elem, SNumericBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.PromptedTextBox
                    Dim c As SPromptedTextBox = CType(elem, SPromptedTextBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.TextBox
                    Dim c As STextBox = CType(elem, STextBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.TimeBox
                    Dim c As STimeBox = CType(elem, STimeBox)
                    If c.Text.Length > 0 Then c.Text = String.Empty
                    c = Nothing
                Case ElementTypes.DataGrid
                Case ElementTypes.Rectangle
                Case ElementTypes.Paragraph
                Case ElementTypes.Section
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The setter pushes the enabled state to every child element, so the whole row is switched on
    ''' or off together.
    ''' </summary>
    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            For Each elem In _elements
                elem.Enabled = value
            Next
        End Set
    End Property
    ''' <summary>
    ''' Builds elements from the row node's child elements, matching tag names case-insensitively.
    ''' Only data-entry elements are registered as columns. Row-number cells show rowIndex + 1, so
    ''' rowIndex 0 displays "1". _columns is cleared first but _elements is not, so the new elements
    ''' are added after any existing ones.
    ''' </summary>
    Sub ParseRow(ByVal xnode As XmlNode, ByVal rowIndex As Integer)
        Try
            _columns.Clear()
            ' Only element nodes are looked at. Text, comment and whitespace nodes are skipped,
            ' and so are unknown tag names.
            For Each cellNode As XmlNode In xnode.ChildNodes
                If cellNode.NodeType = XmlNodeType.Element Then
                    Dim pElement As PageElement
                    Select Case cellNode.Name.ToLower
                        ' Row number cells are plain label fields with no column entry. Their text
                        ' overrides whatever the node parsed into them.
                        Case "rowid", "rowindex"
                            Dim labelField As New SLabelField(Font, Styles, String.Empty)
                            labelField.Parse(cellNode)
                            labelField.Text = CStr(rowIndex + 1)
                            _elements.Add(labelField)
                        Case "checkbox"
                            Dim checkbox As New SCheckBox(Font, Styles, String.Empty)
                            checkbox.Parse(cellNode)
                            _elements.Add(checkbox)
                            AddColumn(checkbox.DataFieldName, checkbox.Description, checkbox.Code)
                        Case "combobox"
                            Dim CB As New SComboBox(Font, Styles, String.Empty)
                            CB.Parse(cellNode)
                            _elements.Add(CB)
                            AddColumn(CB.DataFieldName, CB.Description, CB.Code)
                        Case "datebox"
                            Dim datebox As New SDateBox(Font, Styles, String.Empty)
                            datebox.Parse(cellNode)
                            _elements.Add(datebox)
                            AddColumn(datebox.DataFieldName, datebox.Description, datebox.Code)
                        Case "image"
                            Dim image As New SImage(Font, Styles, String.Empty)
                            image.Parse(cellNode)
                            _elements.Add(image)
                        Case "label", "paragraph"
                            Dim label As New SParagraph(Font, Styles, String.Empty)
                            label.Parse(cellNode)
                            _elements.Add(label)
                        Case "linklabel"
                            Dim label As New SLinkLabel(Font, Styles, String.Empty)
                            label.Parse(cellNode)
                            _elements.Add(label)
                        Case "line", "lines"
                            pElement = New Lines(Font, Styles)
                            pElement.Parse(cellNode)
                            _elements.Add(pElement)
                        Case "numericbox"
                            Dim number As SNumericBox = New SNumericBox(Font, Styles, String.Empty)
                            number.Parse(cellNode)
                            _elements.Add(number)
                            AddColumn(number.DataFieldName, number.Description, number.Code)
                        Case "promptedtextbox"
                            Dim textbox As New SPromptedTextBox(Font, Styles, String.Empty)
                            textbox.Parse(cellNode)
                            _elements.Add(textbox)
                            AddColumn(textbox.DataFieldName, textbox.Description, textbox.Code)
                        Case "rectangle"
                            Dim r As New Shape(Shape.ShapeTypes.Rectangle, Styles)
                            r.Parse(cellNode)
                            _elements.Add(r)
                        Case "singlechoice", "singleanswer"
                            Dim singleChoice As New SingleChoice(Font, Styles, String.Empty)
                            singleChoice.Parse(cellNode)
                            _elements.Add(singleChoice)
                            AddColumn(singleChoice.DataFieldName, singleChoice.Description, singleChoice.Code)
                        Case "textbox"
                            Dim textbox As New STextBox(Font, Styles, String.Empty)
                            textbox.Parse(cellNode)
                            _elements.Add(textbox)
                            AddColumn(textbox.DataFieldName, textbox.Description, textbox.Code)
                        Case "timebox"
                            Dim t As New STimeBox(Font, Styles, String.Empty)
                            t.Parse(cellNode)
                            _elements.Add(t)
                            AddColumn(t.DataFieldName, t.Description, t.Code)
                        Case "verticallabel"
                            Dim lbl As New SVerticalLabel(Font, Styles)
                            lbl.Parse(cellNode)
                            _elements.Add(lbl)
                    End Select
                End If
            Next
            ' The suffix is the element's position in _elements plus one, not the row index. A
            ' control named "Amount" on the third element becomes "Amount3". Controls with empty
            ' names are neither renamed nor added to the row's Controls.
            For i = 0 To _elements.Count - 1
                Dim e As PageElement = _elements(i)
                If e.HasControls Then
                    For Each c In e.Controls
                        'name each table cell elements
                        If c.Name.Length > 0 Then
                            'for textbox elements in the table; give them names 1, thru n.
                            'these name will be used to populate the cells.
                            c.Name = String.Format("{0}{1}", c.Name, i + 1)
                            Me.Controls.Add(c)
                        End If
                    Next
                End If

                e = Nothing
            Next
        Catch ex As Exception
            ' Any parse failure is shown to the user and swallowed. Elements added before the
            ' failure stay in the row.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    'called when insert a row from the record
    Sub AddColumns(columns As List(Of SColumn), ByVal rowIndex As Integer, location As Point)
        RowIindex = rowIndex
        For i = 0 To columns.Count - 1
            Dim col As SColumn = columns(i)
            For Each e In col.Elements
                Select Case e.Type
                    Case ElementTypes.CheckBox
                        Dim item As New SCheckBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        _elements.Add(item)
                    Case ElementTypes.ComboBox
                        Dim item As New SComboBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        ' Controls(0) is indexed without a check here and in the other renamed
                        ' cases, so Open must have created at least one control for these types.
                        ' Only SingleChoice checks HasControls first.
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.DateBox
                        Dim item As New SDateBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.Label
                        Dim par As New SParagraph(Font, Styles, String.Empty)
                        par.Open(e.XML)
                        par.Offset = location
                        _elements.Add(par)
                    Case ElementTypes.Labelfield
                        Dim item As New SLabelField(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        ' Only a row-index column gets a value at this point: the 1-based row
                        ' number, so rowIndex 4 shows "5".
                        If col.IsRowIndex Then
                            'number this row
                            item.SetElementValue(String.Format("{0}", rowIndex + 1))

                        End If
                        _elements.Add(item)
                    Case ElementTypes.LinkLabel
                        Dim item As New SLinkLabel(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        _elements.Add(item)
                    Case ElementTypes.NumericBox
                        Dim item As New SNumericBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.PromptedTextBox
                        Dim item As New SPromptedTextBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.SingleChoice
                        Dim item As New SingleChoice(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        If item.HasControls Then
                            item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        End If
                        _elements.Add(item)
                    Case ElementTypes.TextBox
                        Dim item As New STextBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.TimeBox
                        Dim item As New STimeBox(Font, Styles, String.Empty)
                        item.Open(e.XML)
                        item.Offset = location
                        item.Controls(0).Name = String.Format("{0}_R{1}", item.Controls(0).Name, rowIndex)
                        _elements.Add(item)
                    Case ElementTypes.VerticalLabel
                        Dim item As New SVerticalLabel(Font, Styles)
                        item.Open(e.XML)
                        item.Offset = location
                        _elements.Add(item)
                End Select
            Next
        Next
        ' Every control of every element is added to the row's Controls, with no filtering on
        ' empty names as in ParseRow.
        BaseLocation = location
        For i = 0 To _elements.Count - 1
            Dim e As PageElement = _elements(i)
            If e.HasControls Then
                For Each c In e.Controls
                    Me.Controls.Add(c)
                Next
            End If
            e = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Elements without a data field name are not registered, so labels or boxes that have no field
    ''' are left out of Columns.
    ''' </summary>
    Private Sub AddColumn(ByVal columnName As String, ByVal caption As String, code As String)
        If columnName.Length > 0 Then
            _columns.Add(New SColumn(columnName, caption, code))
        End If
    End Sub
    Sub OnDataChange()
        If Not _init Then
            RaiseEvent DataChanged(Me, New EventArgs())
        End If
    End Sub
    Private Function ControlName(name As String, rowIndex As Integer) As String
        Return String.Format("{0}{1}", name, RowIindex)
    End Function
    ''' <summary>
    ''' Layout runs lazily. Whenever LayoutComplete is False, every child is moved to the row's
    ''' ZoomLocation before painting. The flag is then set so later draws only paint.
    ''' </summary>
    Overrides Sub Draw(canvas As System.Drawing.Graphics, drawMode As DrawModes)
        If _elements Is Nothing Then Exit Sub 'no data nor header
        If Not LayoutComplete Then
            For Each elem In _elements
                elem.Offset = ZoomLocation
            Next
            LayoutComplete = True
        End If
        For Each elem In _elements
            elem.Draw(canvas, drawMode)
        Next
    End Sub
    ''' <summary>
    ''' Only a TextBox can receive the list. If no element has the ID, the element has no control,
    ''' or its first control is of another type, the call does nothing. The list is offered as
    ''' suggestions drawn from the given collection.
    ''' </summary>
    Sub SetAutoCompleteSource(ByVal elementID As String, ByVal ac As AutoCompleteStringCollection)
        Dim e As PageElement = GetElementByID(elementID)
        If Not e Is Nothing Then
            Dim c As Control = e.GetFirstControl()
            If Not c Is Nothing Then
                If TypeOf c Is TextBox Then
                    Dim t As TextBox = CType(c, TextBox)
                    t.AutoCompleteCustomSource = ac
                    t.AutoCompleteMode = AutoCompleteMode.Suggest
                    t.AutoCompleteSource = AutoCompleteSource.CustomSource
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The ID comparison ignores case and the first match in _elements wins. The result is Nothing
    ''' when nothing matches or the list is Nothing.
    ''' </summary>
    Private Function GetElementByID(id As String) As PageElement
        If Not _elements Is Nothing Then
            For i = 0 To _elements.Count - 1
                If String.Compare(_elements(i).ID, id, True) = 0 Then
                    Return _elements(i)
                End If
            Next
            Return Nothing
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills each element that has a data field name with the row's value for that field. A Nothing
    ''' row is ignored. Grid and multiple-choice elements are skipped even when they have a field
    ''' name.
    ''' </summary>
    Sub PopulateData(ByVal row As SDataRow)
        If Not row Is Nothing Then
            For Each element In _elements
                If element.DataFieldName.Length > 0 Then
                    Select Case element.Type
                        Case ElementTypes.DataGrid, ElementTypes.MultiChoice
                        Case Else
                            element.SetElementValue(row.GetValue(element.DataFieldName))
                    End Select
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Clears the row itself and then each child element through its own Clear. This differs from
    ''' ClearData, which only resets values by element type.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        For Each element In _elements
            element.Clear()
        Next
    End Sub
    ''' <summary>
    ''' Scans elements in list order and stops at the first one hit. A hit check box is toggled only
    ''' if it is enabled and the row is not read-only. Hits on image, line, rectangle, link label
    ''' and other unlisted types are ignored, so the result is False for them. DataChanged is raised
    ''' after the loop, once at most per call.
    ''' </summary>
    Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        Dim hitFound, dataChanged, forceLayout As Boolean
        Dim elem As PageElement = Nothing
        For i = 0 To _elements.Count - 1
            elem = _elements(i)
            Select Case elem.Type
                Case ElementTypes.CheckBox
                    If elem.HitTest(location) Then
                        Dim c As SCheckBox = CType(elem, SCheckBox)
                        If c.Enabled And Not [ReadOnly] Then
                            c.Checked = Not c.Checked
                            dataChanged = True
                        End If
                        hitFound = True
                        Exit For
                    End If
                Case ElementTypes.SingleChoice
                    If elem.HitTest(location) Then
                        If elem.Enabled And Not [ReadOnly] Then

                            dataChanged = True
                        End If
                        hitFound = True
                        Exit For
                    End If
                Case ElementTypes.ComboBox, ElementTypes.DateBox,
                    ElementTypes.Label, ElementTypes.Labelfield, ElementTypes.NumericBox,
                    ElementTypes.PromptedTextBox, ElementTypes.TextBox, ElementTypes.TimeBox,
                    ElementTypes.VerticalLabel
                    If elem.HitTest(location) Then
                        'Mybase.Hittest() will have set the focus to that control
                        hitFound = True
                        Exit For
                    End If
            End Select
        Next
        If dataChanged Or forceLayout Then
            OnDataChange()
        End If
        Return hitFound
    End Function
    ''' <summary>
    ''' Passes hitOnCaption as True, so a click on an element's caption also selects it. Returns the
    ''' first element in list order that reports a hit, or Nothing.
    ''' </summary>
    Function GetItemAt(location As Point) As PageElement
        For Each elem In _elements
            If elem.HitTest(location, True) Then
                Return elem
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Field names are compared without regard to case and the first match is returned. The result
    ''' is Nothing when nothing matches or the list is Nothing.
    ''' </summary>
    Function GetElementByDataFieldName(dataFieldName As String) As PageElement
        If Not _elements Is Nothing Then
            For i = 0 To _elements.Count - 1
                If String.Compare(_elements(i).DataFieldName, dataFieldName, True) = 0 Then
                    Return _elements(i)
                End If
            Next
            Return Nothing
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Zooms the row first and then each child, so all of them follow the same zoom step.
    ''' </summary>
    Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        For Each element In _elements
            element.ZoomElement()
        Next
    End Sub
    Overrides Sub WriteData(xb As DalviZo.DalviZo)
    End Sub
    'update the data buffer for the record
    Sub UpdateRowData(row As SDataRow)
        If Not _elements Is Nothing Then
            For i = 0 To _elements.Count - 1
                Dim e As PageElement = _elements(i)
                If e.DataFieldName.Length > 0 Then
                    row.SetValue(e.DataFieldName, e.Value, False)
                End If
                e = Nothing
            Next
        End If
    End Sub
End Class
