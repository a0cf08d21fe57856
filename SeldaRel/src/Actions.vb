''' <summary>
''' The rules of one page element, read from its &lt;actions&gt; (old name &lt;handlers&gt;) child:
''' one ActionItem per child element.
''' </summary>
Public Class Actions

    Private ReadOnly _actionItems As New List(Of ActionItem)

    Public ReadOnly Property ActionItems As List(Of ActionItem)
        Get
            Return _actionItems
        End Get
    End Property

    Public Sub Clear()
        _actionItems.Clear()
    End Sub

    Public Sub Parse(node As Xml.XmlNode)
        For Each child As Xml.XmlNode In node.ChildNodes
            If child.NodeType = System.Xml.XmlNodeType.Element Then
                Dim item As New ActionItem()
                item.Parse(child)
                _actionItems.Add(item)
            End If
        Next
    End Sub

End Class
