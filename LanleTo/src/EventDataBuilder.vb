Imports System.Xml

''' <summary>
''' Builds the XML that an audit entry carries: a root element with one child element per item.
''' </summary>
Public Class EventDataBuilder
    Private ReadOnly _root As String
    Private ReadOnly _items As New List(Of KeyValuePair(Of String, String))

    Public Sub New(ByVal root As String)
        _root = root
    End Sub

    Public Sub AddItem(ByVal name As String, ByVal value As String)
        _items.Add(New KeyValuePair(Of String, String)(name, value))
    End Sub

    Public Overrides Function ToString() As String
        Dim sb As New Text.StringBuilder
        Using writer As XmlWriter = XmlWriter.Create(sb, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            writer.WriteStartElement(_root)
            For Each item In _items
                writer.WriteElementString(item.Key, item.Value)
            Next
            writer.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function
End Class
