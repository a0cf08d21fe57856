''' <summary>
''' Shows a data table as a fixed grid of editable rows built from an XML layout. Parse reads
''' columns, a header and sizing settings. It then fills the space below the header with as many
''' GridRow instances as fit at the row height, and hands each row's controls to this element.
''' PopulateData copies table rows into those grid rows, WriteData rebuilds the named table from
''' them, and Draw paints the header, the rows, the separator lines and the border. Enabled and
''' ReadOnly are pushed to rows that already exist and copied into rows built later, so either can
''' be set before or after Parse.
''' </summary>
Public Class SDataGrid
    Inherits PageElement
    Private _header As GridHeaderRow
    Private _rows As List(Of GridRow)
    Private _pageFieldName As String = String.Empty
    Private _init As Boolean
    Private _columnWidths As List(Of Integer)
    ''' <summary>
    ''' Zero means Parse builds no rows and Draw skips the rows and all grid lines.
    ''' </summary>
    Private _rowHeight As Integer
    ''' <summary>
    ''' Height reserved above the rows. It comes from a headerheight setting or from the parsed
    ''' Header, whichever is read last. It is only taken from the row space when the header is
    ''' visible.
    ''' </summary>
    Private _headerHeight As Integer
    ''' <summary>
    ''' Border width in unzoomed units; Draw scales it by g_ZoomRatio.
    ''' </summary>
    Private _borderWidth As Integer

    ''' <summary>
    ''' Column definitions in document order. They drive the header cells, each row's cells, the
    ''' vertical grid lines and the column list used by WriteData.
    ''' </summary>
    Private _columns As List(Of SColumn)
    Private _TableName As String
    Public Event DataChanged As EventHandler
    Public Sub New(baseFont As Font, styles As Styles)
        MyBase.New(baseFont, styles, String.Empty)
        Me.Font = baseFont
        _rows = New List(Of GridRow)
        _header = New GridHeaderRow(baseFont, styles)
        _columnWidths = New List(Of Integer)
        _columns = New List(Of SColumn)
        TableName = String.Empty
    End Sub


    Public Overrides Property Highlight() As Boolean
        Get
            Return MyBase.Highlight
        End Get
        Set(value As Boolean)
            MyBase.Highlight = value
            ' Only clearing is passed on: switching highlight off also clears every header cell.
            ' Single header cells are highlighted through HighlightTableHeaderElement.
            If value = False Then
                For Each element In _header.Elements
                    element.Highlight = False
                Next
            End If
        End Set
    End Property

    Public Overrides Property Value() As String
        Get
            ' The grid has no single value of its own, so reads give an empty string and writes
            ' are ignored. Data moves through PopulateData and WriteData instead.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(value As String)
            _TableName = value
        End Set
    End Property

    Public ReadOnly Property Columns As List(Of DalviZo.SColumn)
        Get
            ' Builds new SColumn objects carrying only name, caption and code, so callers who edit
            ' the returned list or its items do not change this grid's columns.
            Dim list As New List(Of DalviZo.SColumn)
            For Each item In _columns
                list.Add(New DalviZo.SColumn With {
                            .ColumnName = item.ColumnName,
                            .Caption = item.Caption,
                            .CCode = item.CCode
                         })
            Next
            Return list
        End Get
    End Property
    Public Overrides Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            ' Reaches only rows already built; BuildRow copies the current state into rows built
            ' later.
            For Each row In _rows
                row.Enabled = value
            Next
        End Set
    End Property

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
            For Each row In _rows
                row.ReadOnly = value
            Next
        End Set
    End Property

    Public Sub ClearData()
        For Each row In _rows
            row.ClearData()
        Next
    End Sub

    Public Overrides Sub Parse(xNode As System.Xml.XmlNode)
        ' All parsed state is reset first, so parsing again replaces columns, header cells and
        ' rows instead of adding to them.
        _columns.Clear()
        _headerHeight = 0
        _rowHeight = 0
        _columnWidths.Clear()
        _rows.Clear()
        _header.Clear()
        _header.BackColor = Color.Transparent
        MyBase.Parse(xNode)
        ' An exception from reading settings or building columns and rows ends this block early
        ' and is dropped. Whatever was built so far is kept, and PostParse and ZoomElement below
        ' still run.
        Try
            ' Attributes are read before child elements, so a tablename attribute is already set
            ' when each Column child receives TableName.
            For Each attr As System.Xml.XmlAttribute In xNode.Attributes
                ParseAttribute(attr.Name, attr.Value)
            Next
            For Each child As System.Xml.XmlNode In xNode.ChildNodes
                If (child.NodeType = System.Xml.XmlNodeType.Element) Then
                    If String.Compare(child.Name, "Column", True) = 0 Then
                        Dim col As New SColumn(BaseFont, Me.Styles, TableName, child)
                        _columns.Add(col)
                    ElseIf String.Compare(child.Name, "Header", True) = 0 Then
                        _header.Parse(child)
                        _headerHeight = _header.BaseHeight
                    Else
                        ' Any other child element is read as a setting by its name, so a RowHeight
                        ' element works like a rowheight attribute. Such an element placed after
                        ' the Header overrides the height the header supplied.
                        ParseAttribute(child.Name, child.InnerText)
                    End If
                End If
            Next
            ' Build the header
            For i = 0 To _columns.Count - 1
                ' Columns without a header cell are skipped, so header cells follow column order
                ' but may be fewer than the columns.
                If (_columns(i).Header IsNot Nothing) Then
                    _header.Add(_columns(i).Header)
                End If
            Next
            ' The header spans the grid's full width and sits at the grid's top-left corner.
            _header.BaseHeight = _headerHeight
            _header.BaseWidth = BaseWidth
            _header.BaseLocation = BaseLocation

            If _rowHeight > 0 Then
                ' Example: BaseHeight 200, a visible header 40 high and rowHeight 30 leave 160.
                ' Floor(160 / 30) gives 5 rows, with tops at BaseTop+40, +70, +100, +130 and +160;
                ' the leftover space stays empty.
                Dim availH As Integer = BaseHeight
                Dim top As Integer = BaseTop
                If _header.Visible Then
                    top += _headerHeight
                    availH -= _headerHeight
                End If
                For i = 0 To CInt(System.Math.Floor(availH / _rowHeight)) - 1

                    BuildRow(i, top)
                    top += _rowHeight
                Next
            End If

        Catch ex As Exception

        End Try

        ' Zooming runs after the rows exist, so the header and each row get zoomed coordinates.
        MyBase.PostParse()
        ZoomElement()
    End Sub

    Private Sub BuildRow(rowIndex As Integer, top As Integer)

        ' Add columns
        Dim r As New GridRow(Me.Font, Me.Styles) With {
            .Enabled = Me.Enabled,
            .ReadOnly = Me.ReadOnly
        }
        ' The row creates its cells from the column list, using rowIndex and a top-left point on
        ' the grid's left edge.
        r.AddColumns(_columns, rowIndex, New Point(BaseLeft, top))
        _rows.Add(r)

        With r
            If .HasControls Then
                For Each ctlr In .Controls
                    ' Row controls join the grid's own Controls collection, which is how they
                    ' reach the surface hosting this element.
                    Me.Controls.Add(ctlr)
                Next
            End If
        End With
    End Sub

    Private Sub ParseAttribute(name As String, value As String)
        Dim val As String = value
        ' Names match in any case. borderwidth and bordersize are aliases, and unknown names are
        ' ignored.
        Select Case name.ToLower
            Case "tablename"
                Me.TableName = val
            Case "rowheight"
                ParseInteger(val, _rowHeight)
            Case "headerheight"
                ParseInteger(val, _headerHeight)
            Case "font"
                Me.Font = ParseFont(val)
            Case "borderwidth", "bordersize"
                ParseInteger(val, _borderWidth)
            Case "headerbackcolor"
                _header.BackColor = ParseColor(val)


        End Select
    End Sub

    Public Sub PerformLayout(canvas As Graphics, drawMode As DrawModes)
        ' A change of draw mode marks the layout stale. The grid computes nothing here, so the
        ' flag is set back at once.
        If drawMode <> Me.DrawMode Then
            Me.DrawMode = drawMode
            LayoutComplete = False
        End If
        If Not LayoutComplete Then
            LayoutComplete = True
        End If
    End Sub
    Public Overrides Sub Draw(canvas As Graphics, drawMode As DrawModes)

        PerformLayout(canvas, drawMode)

        If _header.Visible Then
            _header.Draw(canvas, drawMode)
        End If
        ' Rows and grid lines are skipped when Parse built no rows.
        If _rows.Count > 0 And _rowHeight > 0 Then
            For Each r In _rows
                r.Draw(canvas, drawMode)
            Next

            Dim x1, x2, y1, y2, t2 As Integer
            x1 = Me.ZoomX
            x2 = x1 + Me.ZoomWidth

            y1 = Me.ZoomY
            y2 = y1
            t2 = y1 + Me.ZoomHeight

            Using p As New Pen(Me.ForeColor)
                Dim ri As Int32
                ' With a visible header, the line at the first row's top separates the rows from
                ' the header. Without one, that top is the grid's own top edge, so drawing starts
                ' at the second row.
                If _header.Visible And _headerHeight > 0 Then
                    ri = 0
                Else
                    ri = 1
                End If
                For i = ri To _rows.Count - 1
                    y1 = _rows(i).ZoomLocation.Y
                    canvas.DrawLine(p, x1, y1, x2, y1)
                Next
                x1 = Me.ZoomX
                ' A line follows every column but the last, whose right edge is the border.
                ' Example: ZoomX 10 and widths 100 and 50 at zoom 1.5 put lines at x 160 and 235.
                For i = 0 To _columns.Count - 2
                    x1 = x1 + _columns(i).SWidth * g_ZoomRatio
                    canvas.DrawLine(p, x1, y2, x1, t2)
                Next
            End Using

        End If

        ' The border is always drawn, with its pen width scaled by the zoom ratio.
        Using p As New Pen(Me.ForeColor, _borderWidth * g_ZoomRatio)
            canvas.DrawRectangle(p, Me.ClientAreaRect)
        End Using
    End Sub

    Public Sub PopulateData(table As DalviZo.STable)

        _init = True

        ' Rows are emptied first, so grid rows past the table's row count stay blank.
        ClearData()
        For i = 0 To table.RowCount - 1
            ' Table rows beyond the rows built in Parse are dropped, and a missing data row clears
            ' its grid row.
            If i >= _rows.Count Then Exit For
            Dim dataRow As DalviZo.SDataRow = table.GetRow(i)
            If (dataRow IsNot Nothing) Then
                _rows(i).PopulateData(dataRow)
            Else
                _rows(i).Clear()
            End If
        Next
        _init = False

    End Sub
    Public Overrides Function HitTest(location As Point, Optional hitOnCaption As Boolean = False) As Boolean
        ' Find the cell bounding this location
        For i = 0 To _rows.Count - 1
            ' Row cells are tested before the header; the header is tested with caption hits
            ' allowed.
            If _rows(i).HitTest(location, False) Then
                Return True
            End If
        Next
        If _header IsNot Nothing Then
            Return _header.HitTest(location, True)
        End If

        Return False
    End Function

    Public Function GetItemAt(location As Point) As PageElement
        For i = 0 To _rows.Count - 1
            ' Returns the first row cell found. The header is asked for its item only if its hit
            ' test succeeds; otherwise the result is Nothing.
            Dim element As PageElement = _rows(i).GetItemAt(location)
            If element IsNot Nothing Then
                Return element
            End If
        Next
        If _header IsNot Nothing AndAlso _header.HitTest(location, True) Then
            Return _header.GetItemAt(location)
        End If
        Return Nothing
    End Function

    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        _header.ZoomElement()

        If _rows IsNot Nothing Then
            For Each r As GridRow In _rows
                r.ZoomElement()
            Next
        End If
    End Sub

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        Dim dt As DalviZo.STable
        ' Nothing is written when no table named TableName exists. Otherwise its rows are replaced
        ' by one row per grid row, blank rows included.
        dt = xb.GetDataTable(Me.TableName)
        If dt IsNot Nothing Then
            dt.Clear()
            Dim columns As New List(Of DalviZo.SColumn)
            For i As Integer = 0 To _columns.Count - 1
                ' Each data row gets a column list built from the column names alone.
                columns.Add(New DalviZo.SColumn(_columns(i).ColumnName))
            Next
            For Each row As GridRow In _rows
                Dim dataRow As New DalviZo.SDataRow(Me.TableName, columns)
                row.UpdateRowData(dataRow)
                dt.AddRow(dataRow)
            Next
        End If
    End Sub

    Public Function GetTableHeaderElement(code As String) As PageElement
        If _header IsNot Nothing Then
            ' Looks up a header cell by its code.
            Return _header.GetItemByCode(code)
        Else
            Return Nothing
        End If
    End Function
    Public Sub HighlightTableHeaderElement(elementName As String)
        _header.HighlightElement(elementName)
    End Sub
End Class
