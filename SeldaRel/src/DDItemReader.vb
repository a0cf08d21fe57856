' Shows one item definition as a vertical stack of titled rows that the control draws itself. Open
' clears the rows and PopulateItemDefinition reads the item's record through stored procedures,
' appending rows with AddItem; LayoutElements then positions them and OnPaint draws them.
' Categorical items also get a lookup table, loaded into _lookups and placed by LayoutLookups at
' the row flagged IsSelections, which DrawLookups paints right after that row. _itemID comes from
' the definition query and keys the lookup, page-location and applied-study queries, so those must
' run after it. Ctrl plus mouse wheel rescales the font and lays everything out again.
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports SeldaRel.PageElement
Public Class DDItemReader

    ''' <summary>
    ''' Database id of the loaded item; 0 until a definition row is read, and the lookup and
    ''' applied-study queries do nothing unless it is positive.
    ''' </summary>
    Dim _itemID As Integer
    ''' <summary>
    ''' Rows shown top to bottom, in the order AddItem appended them.
    ''' </summary>
    Dim _items As List(Of TitledLabel)
    ''' <summary>
    ''' Selection values of a categorical item, laid out as a two-column table starting at the
    ''' IsSelections row.
    ''' </summary>
    Dim _lookups As List(Of TitledLabel)
    ''' <summary>
    ''' Y of the IsSelections row, where the lookup table header is placed; DrawLookups also uses it
    ''' to place the separator line.
    ''' </summary>
    Dim _lookupTop As Integer
    ''' <summary>
    ''' Left edges of the lookup table's two columns, written by LayoutLookups.
    ''' </summary>
    Dim _lookupX As Integer() = New Integer(1) {}
    ''' <summary>
    ''' Column header of the lookup table, created on demand in LayoutLookups and reset on zoom so
    ''' it is rebuilt with the new font.
    ''' </summary>
    Dim _tableHeader As TitledLabel
    Dim _ItemName As String
    Dim _FullView As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        _items = New List(Of TitledLabel)

        _lookups = New List(Of TitledLabel)

        ItemName = String.Empty

        ' Culture names such as "zh-CN" get a face with Chinese glyphs, while others keep the
        ' default face; both are 12 points.
        If Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then
            Me.Font = New Font("SimSun", 12)
        Else
            Me.Font = New Font(Control.DefaultFont.Name, 12)
        End If

        FullView = True

    End Sub

    Public Property ItemName As String
        Get
            Return _ItemName
        End Get
        Set(value As String)
            _ItemName = value
        End Set
    End Property

    ''' <summary>
    ''' Back colour of the row titles.
    ''' </summary>
    Public Property CaptionBackColor As Color

    Public Property FullView As Boolean
        Get
            Return _FullView
        End Get
        Set(value As Boolean)
            _FullView = value
        End Set
    End Property

    ''' <summary>
    ''' The rows are cleared even when nothing is loaded; without a connection string or an id, no
    ''' reload or repaint is requested.
    ''' </summary>
    Public Sub Open(itemID As String)

        If _items Is Nothing Then
            _items = New List(Of TitledLabel)
        Else
            _items.Clear()
        End If

        If g_connectionString.Length > 0 And itemID.Length > 0 Then

            PopulateItemDefinition(itemID)

            Me.Invalidate()

        End If

    End Sub

    Private Sub PopulateItemDefinition(id As String)

        Dim code As String = String.Empty

        ' Reset first so a failed or empty read leaves no earlier name or id behind for the later
        ' queries.
        ItemName = String.Empty

        _itemID = 0

        If g_connectionString.Length > 0 Then

            Dim spName As String
            If IsNumeric(id) Then
                spName = "usp_GetDDItemDefinitionRead"
            Else
                spName = "usp_GetDDItemDefinitionByCode"
            End If

            Dim cn As New SqlClient.SqlConnection(g_connectionString)
            Try
                Dim cm As New SqlClient.SqlCommand(spName, cn)
                cm.CommandType = CommandType.StoredProcedure
                If IsNumeric(id) Then
                    cm.Parameters.Add(New SqlClient.SqlParameter("@ID", CInt(id)))
                Else
                    cm.Parameters.Add(New SqlClient.SqlParameter("@CCode", id))
                End If

                cn.Open()

                Dim rd As SqlClient.SqlDataReader = cm.ExecuteReader

                ' Only the first result row is used.
                If rd.Read Then

                    _itemID = CInt(rd.Item("id"))

                    code = rd.Item("CCode").ToString

                    Dim t As String = rd.Item("Name").ToString
                    ItemName = t


                    ' ignoreEmpty False keeps these rows even when blank, so the first row is
                    ' always this category row when a record is found.
                    AddItem(My.Resources.SW001, rd.Item("CatSubgroup").ToString, False)

                    AddItem(My.Resources.SW002, t, False)
                    AddItem(My.Resources.SW014, rd.Item("Desc").ToString, True)


                    If ItemName.Length = 0 Then
                        ItemName = t
                    End If

                    ' A blank Name falls back to "(untitled)".
                    If ItemName.Length = 0 Then
                        ItemName = "(untitled)"
                    End If

                    ' Codes longer than two characters prefix the name; for example code "AB12"
                    ' and name "Weight" give "AB12: Weight".
                    If code.Length > 2 Then
                        ItemName = String.Format("{0}: {1}", code, ItemName)
                    End If


                    AddItem(My.Resources.SW003, rd.Item("Definition").ToString, True)

                    AddItem(My.Resources.SW004, rd.Item("DataType").ToString, False)

                    'elements specific to the data type
                    Dim ddt As DDItemView.DataTypes = CType(rd.Item("DataTypeID"), DDItemView.DataTypes)

                    ' Categorical types add an empty marker row flagged as selections, and the
                    ' lookup table is laid out and drawn at its position.
                    If IsCategoricalDataType(ddt) Then
                        AddItem(My.Resources.SW005, "", False, True)
                        PopulateLookups()
                    ElseIf ddt = DDItemView.DataTypes.Numeric Then
                        Dim min As String = rd.Item("MinValue").ToString
                        Dim max As String = rd.Item("MaxValue").ToString

                        ' The range row appears only when both bounds are present, for example
                        ' "0~120".
                        If min.Length > 0 And max.Length > 0 Then
                            AddItem(My.Resources.SW006, String.Format("{0}~{1}", min, max), True)
                        End If
                        AddItem(My.Resources.SW007, rd.Item("NormalValueRange").ToString, True)
                    End If

                    ' Applied studies are looked up only for codes longer than three characters;
                    ' an empty result still adds the row, with the SW015 text as its body.
                    If code.Length > 3 Then

                        Dim strApplied As String = GetAppliedStudies(code)

                        If strApplied.Length = 0 Then
                            AddItem(My.Resources.SW011, My.Resources.SW015, True)
                        Else
                            AddItem(My.Resources.SW011, strApplied, True)
                        End If

                    End If

                    AddItem(My.Resources.SW012, rd.Item("Comments").ToString, True)

                End If

                rd.Close()

                ' Row 0 is the category row; if it is blank, it shows "(untitled)".
                If _items.Count > 0 AndAlso _items(0).Text.Length = 0 Then
                    _items(0).Text = "(untitled)"
                End If

            Catch ex As Exception
                ' On any error the rows gathered so far are kept, and page locations and layout
                ' still run afterwards.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                If Not cn Is Nothing Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                    End If
                End If
            End Try

            ' Must follow the definition query because it is keyed on _itemID.
            PopulatePageLocates()

            LayoutElements()

        End If

    End Sub

    ''' <summary>
    ''' Builds one line per location row with a non-empty DataCategory, in the form "Study:
    ''' [Form]/[Category]/[Field]", with lines joined by CRLF. Because ignoreEmpty is False, the row
    ''' is added even when no location qualifies.
    ''' </summary>
    Private Sub PopulatePageLocates()
        Dim cn As New SqlClient.SqlConnection(g_connectionString)

        Try
            Dim cm As New SqlClient.SqlCommand("usp_GetDDItemPageLocation", cn)
            cm.CommandType = CommandType.StoredProcedure

            cm.Parameters.Add(New SqlClient.SqlParameter("@ItemID", _itemID))

            cn.Open()

            Dim reader As SqlClient.SqlDataReader

            reader = cm.ExecuteReader

            Dim first As Boolean = True

            Dim locs As String = String.Empty

            While reader.Read
                Dim cat As String = reader.Item("DataCategory").ToString
                If cat.Length > 0 Then
                    If first Then
                        locs = String.Format("{0}: [{1}]/[{2}]/[{3}]", reader.Item("StudyType").ToString, reader.Item("FormName").ToString, cat, reader.Item("DataFieldName").ToString)
                        first = False
                    Else
                        locs = locs & vbCrLf & String.Format("{0}: [{1}]/[{2}]/[{3}]", reader.Item("StudyType").ToString, reader.Item("FormName").ToString, cat, reader.Item("DataFieldName").ToString)
                    End If

                End If
            End While

            AddItem(My.Resources.SW013, locs, False)

            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' True for the five choice-list types, which are the ones that load a lookup table.
    ''' </summary>
    Private Function IsCategoricalDataType(dataType As DDItemView.DataTypes) As Boolean
        If dataType = DDItemView.DataTypes.SingleChoiceCategoricalText Then
            Return True
        ElseIf dataType = DDItemView.DataTypes.SingleChoiceCategoricalTextOther Then
            Return True
        ElseIf dataType = DDItemView.DataTypes.MultichoiceCategoricalText Then
            Return True
        ElseIf dataType = DDItemView.DataTypes.MultichoiceCategoricalTextOther Then
            Return True
        ElseIf dataType = DDItemView.DataTypes.DropdownList Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each lookup becomes a TitledLabel with the value as its title and Desc as its body, both in
    ''' the control's current font.
    ''' </summary>
    Private Sub PopulateLookups()

        _lookups.Clear()

        If g_connectionString.Length > 0 And _itemID > 0 Then

            Dim cn As New SqlClient.SqlConnection(g_connectionString)

            Try
                Dim cm As New SqlClient.SqlCommand("usp_GetDDItemLookupsByItemID", cn)
                cm.CommandType = CommandType.StoredProcedure

                cm.Parameters.Add(New SqlClient.SqlParameter("@ItemID", _itemID))

                cn.Open()

                Dim rd As SqlClient.SqlDataReader

                rd = cm.ExecuteReader

                While rd.Read

                    Dim l As New TitledLabel(Me.Font)

                    l.Title = rd.Item("ItemValue").ToString
                    l.Description = rd.Item("Desc").ToString

                    l.TitleFont = Me.Font

                    _lookups.Add(l)

                End While

                rd.Close()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                cn.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Joins the CaseTypeName values of the returned rows with ", ", for example "Adult, Child".
    ''' The result is empty when no rows come back or the query fails.
    ''' </summary>
    Private Function GetAppliedStudies(code As String) As String

        Dim applied As String = String.Empty

        If g_connectionString.Length > 0 And _itemID > 0 Then

            Dim cn As New SqlClient.SqlConnection(g_connectionString)

            Try
                Dim cm As New SqlClient.SqlCommand("usp_GetCodeAppliedStudies")
                cm.Connection = cn
                cm.CommandType = CommandType.StoredProcedure

                cm.Parameters.Add(New SqlClient.SqlParameter("@Code", code))

                cn.Open()

                Dim rd As SqlClient.SqlDataReader

                rd = cm.ExecuteReader

                While rd.Read

                    If applied.Length = 0 Then
                        applied = rd.Item("CaseTypeName").ToString
                    Else
                        applied = applied & ", " & rd.Item("CaseTypeName").ToString
                    End If

                End While

                rd.Close()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                cn.Close()
            End Try

        End If

        Return applied

    End Function

    ''' <summary>
    ''' Stacks rows from (3,3) at the client width minus 6, with 6 pixels between them. For the
    ''' IsSelections row, y is not advanced by its height: the lookup table starts at that row's top
    ''' and returns the next y.
    ''' </summary>
    Private Sub LayoutElements()

        ' Width is kept at 320 pixels or more before the rows are measured.
        If Me.Width < 320 Then
            Me.Width = 320
        End If

        If Not _items Is Nothing Then

            Dim x As Integer = 3
            Dim y As Integer = 3

            Dim w As Integer = Me.ClientRectangle.Width - 6

            ' Measuring text needs a Graphics, which is disposed after the loop.
            Dim g As Graphics = Me.CreateGraphics

            For index = 0 To _items.Count - 1

                If _items(index).IsSelections Then
                    With _items(index)
                        .X = x
                        .Y = y
                        .Width = w

                        .PerformLlayout(g, DrawModes.Screen)

                        _lookupTop = y

                        y = LayoutLookups(g, _items(index))
                    End With
                Else
                    With _items(index)
                        .X = x
                        .Y = y
                        .Width = w

                        .PerformLlayout(g, DrawModes.Screen)

                        y = y + (.Height + 6)
                    End With
                End If


            Next

            g.Dispose()

            ' A reader docked to fill keeps its host's height: setting it there resizes it again, endlessly.
            If Me.Dock <> DockStyle.Fill Then Me.Height = y

            Me.Invalidate()

        End If

    End Sub

    ''' <summary>
    ''' The title column is as wide as the widest header or lookup title plus 12. For example,
    ''' titles measuring 80 and 95 give 107, so x2 = row X + 107 + row indent + 6. Each table row
    ''' starts at x1 and indents its body by x2 - x1, so all descriptions line up. Returns the y
    ''' below the last row.
    ''' </summary>
    Private Function LayoutLookups(canvas As Graphics, lookupItem As TitledLabel) As Integer

        If _tableHeader Is Nothing Then
            _tableHeader = New TitledLabel(Me.Font)
            _tableHeader.Title = "Selection Value"
            _tableHeader.Description = "Definition"

            _tableHeader.TitleFont = Me.Font
        End If

        Dim y As Integer = _lookupTop

        Dim x1 As Integer = lookupItem.Indent + 6

        Dim titleWidth As Integer = _tableHeader.GetTitleAreaWidth(canvas)

        For index = 0 To _lookups.Count - 1

            Dim lookupWidth As Integer = _lookups(index).GetTitleAreaWidth(canvas)

            If lookupWidth > titleWidth Then
                titleWidth = lookupWidth
            End If

        Next

        titleWidth = titleWidth + 12

        Dim x2 As Integer = lookupItem.X + titleWidth + lookupItem.Indent + 6

        Dim w1 As Integer = Me.Width - x1 - 3

        _lookupX(0) = x1
        _lookupX(1) = x2

        'header
        With _tableHeader

            .X = x1
            .Y = y
            .Width = w1
            .Indent = x2 - x1

            .PerformLlayout(canvas, DrawModes.Screen)

            ' The header is followed by 6 pixels of space, and each lookup row by 3.
            y = y + (.Height + 6)

        End With

        For index = 0 To _lookups.Count - 1

            With _lookups(index)
                .X = x1
                .Y = y
                .Indent = x2 - x1
                .Width = w1

                .PerformLlayout(canvas, DrawModes.Screen)

                y = y + (.Height + 3)
            End With

        Next

        Return y

    End Function


    ''' <summary>
    ''' With ignoreEmpty True, a blank body drops the row; isSelection marks the row where the
    ''' lookup table goes.
    ''' </summary>
    Private Sub AddItem(ByVal title As String, bodyText As String, ignoreEmpty As Boolean, Optional isSelection As Boolean = False)

        If bodyText.Length = 0 And ignoreEmpty Then
            Exit Sub
        End If

        Dim l As New TitledLabel(Me.Font)

        l.Title = title
        l.Description = bodyText

        l.IsSelections = isSelection

        _items.Add(l)

    End Sub

    ''' <summary>
    ''' Turns each "|" into a line break, so "Yes|No" becomes two lines.
    ''' </summary>
    Private Function ParseCategoricalValues(value As String) As String
        While value.IndexOf("|") >= 0
            value = value.Replace("|", vbCrLf)
        End While

        Return value
    End Function

    ''' <summary>
    ''' Draws at the positions LayoutElements last set, painting the lookup table right after the
    ''' selections row.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        e.Graphics.Clear(Me.BackColor)

        If Not _items Is Nothing Then

            For Each item As TitledLabel In _items

                If item.IsSelections Then

                    item.Draw(e.Graphics, DrawModes.Screen)

                    DrawLookups(e.Graphics)

                Else
                    item.Draw(e.Graphics, DrawModes.Screen)
                End If

            Next

        End If


    End Sub

    Private Sub DrawLookups(canvas As Graphics)

        If _lookups.Count > 0 Then

            _tableHeader.Draw(canvas, DrawModes.Screen)

            ' The separator lies 3 pixels below the header and runs from 6 pixels left of it to 6
            ' pixels short of the right edge.
            Dim y As Integer = _lookupTop + _tableHeader.Height + 3

            canvas.DrawLine(Pens.Black, _tableHeader.X - 6, y, Me.Width - 6, y)

            For index = 0 To _lookups.Count - 1

                _lookups(index).Draw(canvas, DrawModes.Screen)

            Next


        End If

    End Sub


    Private Sub DDItemReader_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Not before the window exists: CreateGraphics would make it outside its host (Mono keeps it there).
        If IsHandleCreated Then LayoutElements()

    End Sub

    ''' <summary>
    ''' Ctrl+wheel scales the font by 1.1 up or 0.9 down, so 12 becomes 13.2 or 10.8. Results
    ''' outside 8 to 48 are ignored and the font stays the same.
    ''' </summary>
    Private Sub DDItemReader_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel

        If Control.ModifierKeys = Keys.Control Then

            Dim f As Font = CType(Me.Font.Clone, Font)

            Dim s As Single = f.Size

            If e.Delta > 0 Then
                s = s * 1.1
            Else
                s = s * 0.9
            End If

            If s >= 8 And s <= 48 Then

                Dim f2 As Font = New Font(f.Name, s, f.Style)
                Dim oldFont As Font = Me.Font

                ' The old font is disposed only after every label has been moved to the new one.
                ' Items get only Font, while lookups get both Font and TitleFont.
                MyBase.Font = f2

                For Each item As TitledLabel In _items
                    item.Font = f2
                Next

                For Each item As TitledLabel In _lookups
                    item.Font = f2
                    item.TitleFont = f2
                Next

                ' Cleared so the next LayoutLookups rebuilds the header in the new font.
                _tableHeader = Nothing

                oldFont.Dispose()

            End If

            ' The clone is used only to read the current name, size and style.
            f.Dispose()

            LayoutElements()

            Me.Invalidate()

        End If


    End Sub

End Class
