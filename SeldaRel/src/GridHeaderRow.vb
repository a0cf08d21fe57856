''' <summary>
''' A page element that holds a row of child elements and draws them over an optional background
''' fill. Children are appended through Add, laid out lazily by PerformLayout, which moves each
''' child to this row's zoomed location, and then drawn in list order by Draw. Parsing reads only a
''' height and a back color from XML attributes. The row has no text value and WriteData writes
''' nothing. Hit testing, lookup by code and highlighting all scan the children in the order they
''' were added.
''' </summary>
Public Class GridHeaderRow
    Inherits PageElement

    Friend _elements As New List(Of PageElement)

    Public Sub New(baseFont As Font, styles As Styles)
        MyBase.New(baseFont, styles, String.Empty)
    End Sub

    Public ReadOnly Property Elements As List(Of PageElement)
        Get
            Return Me._elements
        End Get
    End Property


    Public Overrides Property Value As String
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Overrides Sub Parse(xNode As Xml.XmlNode)
        MyBase.Parse(xNode)

        ' Any exception is swallowed, so a failure on one attribute silently skips the remaining
        ' ones without failing the row.
        Try
            For Each xAttribute As Xml.XmlAttribute In xNode.Attributes
                Call ParseAttribute(xAttribute.Name, xAttribute.Value)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ParseAttribute(ByVal name As String, ByVal value As String)
        ' Attribute names are matched case-insensitively, and unknown names are ignored.
        Select Case name.ToLower
            Case "headerheight"
                ParseInteger(value, Me.BaseHeight)
            Case "headerbackcolor"
                Me.BackColor = ParseColor(value)
        End Select

    End Sub

    Public Sub Add(element As PageElement)
        Me._elements.Add(element)
    End Sub

    Public Sub PerformLayout(canvas As Graphics, drawMode As PageElement.DrawModes)
        ' A change of draw mode clears the cached layout so the children are re-offset for the new
        ' mode.
        If drawMode <> Me.DrawMode Then
            Me.DrawMode = drawMode
            Me.LayoutComplete = False
        End If

        ' Layout runs once until cleared again; ZoomElement updates child offsets directly
        ' instead.
        If Me.LayoutComplete = False Then
            For Each element In Elements
                element.Offset = Me.ZoomLocation
            Next
            Me.LayoutComplete = True
        End If
        
    End Sub

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
        Me.PerformLayout(canvas, drawMode)

        If Me.BackColor <> Color.Transparent Then
            Using backBrush As New SolidBrush(Me.BackColor)
                canvas.FillRectangle(backBrush, Me.ClientAreaRect)
            End Using
        End If

        For Each element In Elements
            element.Draw(canvas, drawMode)
        Next
    End Sub

    Public Overrides Sub ZoomElement()
        MyBase.ZoomElement()
        ' Each child is zoomed first and then re-anchored to the location the base call has just
        ' updated.
        For Each element In Me._elements
            element.ZoomElement()
            element.Offset = Me.ZoomLocation
        Next
    End Sub

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
        'Do nothing
    End Sub


    Public Function GetItemAt(location As Point) As PageElement
        For Each element In Me._elements
            ' The first hit in list order wins, so an earlier-added element takes precedence where
            ' children overlap.
            If element.HitTest(location, True) Then
                Return element
            End If
        Next
        Return Nothing
    End Function

    Public Function GetItemByCode(code As String) As PageElement
        For Each element In Me._elements
            If element.Code = code Then
                Return element
            End If
        Next
        Return Nothing
    End Function

    Public Sub HighlightElement(elementID As String)
        For Each element In Me._elements
            ' A match on either ID or Code counts, and every non-matching child is cleared.
            If element.ID = elementID Or element.Code = elementID Then
                element.Highlight = True
            Else
                element.Highlight = False
            End If
        Next
    End Sub

End Class
