''' <summary>
''' Holds one row as an ordered list of SDataElement name/value pairs, seeded from a column list and
''' filled from XML or by SetValue. GetElement and SetValue append unknown column names instead of
''' failing, so the row can grow beyond its seed columns. WriteData puts a "Row" element into a
''' caller's writer and skips empty values, while ToXML writes every column into a standalone
''' fragment.
''' </summary>
Public Class SDataRow
    Private _elements As List(Of SDataElement)
    ''' <summary>
    ''' The constructor does not set this property. While it is empty, ToXML names its root
    ''' "DataTable".
    ''' </summary>
    Public Property TableName As String = String.Empty

    ''' <summary>
    ''' Creates one element per column, in order, copying the column's name and CCode and using
    ''' tableName as the category. A Nothing column list leaves the row empty.
    ''' </summary>
    Public Sub New(tableName As String, columns As List(Of SColumn))
        _elements = New List(Of SDataElement)
        If columns IsNot Nothing Then
            For i = 0 To columns.Count - 1 Step 1
                Me._elements.Add(New SDataElement With {.Name = columns(i).ColumnName, .CCode = columns(i).CCode, .Category = tableName})
            Next
        End If

    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return _elements.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing instead of throwing when the index falls outside 0 to Count-1.
    ''' </summary>
    Public Function GetItem(index As Integer) As SDataElement
        If index >= 0 And index < _elements.Count Then
            Return _elements(index)
        End If
        Return Nothing
    End Function

    Public Function GetValue(columnName As String) As String
        For Each item In _elements
            If String.Compare(columnName, item.Name, True) = 0 Then
                Return item.Value
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' The name match ignores case. The lock flag is used only when a new element is appended, so
    ''' an existing element keeps its Lock and only its Value changes.
    ''' </summary>
    Public Sub SetValue(columnName As String, value As String, lock As Boolean)
        For Each item In _elements
            If String.Compare(columnName, item.Name, True) = 0 Then
                item.Value = value
                Exit Sub
            End If
        Next
        _elements.Add(New SDataElement With {.Name = columnName, .Value = value, .Lock = lock})
    End Sub

    ''' <summary>
    ''' Copies each element child's inner text into the column of the same name. Because GetElement
    ''' appends a column for any unknown tag, every child element ends up in the row.
    ''' </summary>
    Public Sub ParseDataRow(xNode As Xml.XmlNode)
        For Each node As Xml.XmlNode In xNode.ChildNodes()
            If node.NodeType <> Xml.XmlNodeType.Element Then Continue For
            Dim result As SDataElement = GetElement(node.Name)
            If result IsNot Nothing Then result.Value = node.InnerText
        Next
    End Sub

    ''' <summary>
    ''' Looks up a column ignoring case and creates and appends it if missing. Returns Nothing only
    ''' for an empty name.
    ''' </summary>
    Private Function GetElement(columnName As String) As SDataElement
        If columnName.Length > 0 Then
            For i = 0 To _elements.Count - 1 Step 1
                If String.Compare(_elements(i).Name, columnName, True) = 0 Then
                    Return _elements(i)
                End If
            Next
            Dim item As New SDataElement() With {.Name = columnName}
            _elements.Add(item)
            Return item
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks first that some element has both a name and a value. A row whose values are all empty
    ''' writes nothing at all, not an empty Row element.
    ''' </summary>
    Public Sub WriteData(writer As Xml.XmlWriter)
        Dim bAdded As Boolean = False
        For Each item In _elements
            If item.Name.Length > 0 AndAlso item.Value.Length > 0 Then
                bAdded = True
                Exit For
            End If
        Next
        If bAdded = True Then
            writer.WriteStartElement("Row")
            For Each item In _elements
                If item.Name.Length > 0 AndAlso item.Value.Length > 0 Then
                    writer.WriteStartElement(item.Name)
                    writer.WriteString(item.Value)
                    writer.WriteEndElement()
                End If
            Next
            writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Writes every element, including those with empty values, under a root named after TableName.
    ''' </summary>
    Public Function ToXML() As String
        ToXML = String.Empty
        If _elements IsNot Nothing Then
            Dim builder As New System.Text.StringBuilder
            Dim setting As New Xml.XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = False, .NewLineOnAttributes = False}
            Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(builder, setting)
                writer.WriteStartDocument()
                If TableName.Length = 0 Then
                    writer.WriteStartElement("DataTable")
                Else
                    writer.WriteStartElement(TableName)
                End If
                For Each element In _elements
                    writer.WriteStartElement(element.Name)
                    writer.WriteString(element.Value)
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Flush()
                writer.Close()
                ToXML = builder.ToString
            End Using
        End If
    End Function

End Class
