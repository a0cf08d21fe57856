' Holds a named set of name/value style items read from one XML node. Parse clears the list, then
' adds each attribute and then each element child whose trimmed name and value are non-blank,
' keeping duplicates in document order.
Imports System.Xml
Imports System.Diagnostics

Public Class Style
  Private _styleItems As List(Of StyleItem)

  Public Sub New()
    _styleItems = New List(Of StyleItem)
  End Sub

  ''' <summary>
  ''' The name is assigned first, and the node's settings are then parsed into the new style.
  ''' </summary>
  Public Sub New(styleName As String, xnode As XmlNode)
    _styleItems = New List(Of StyleItem)

    Me.StyleName = styleName
    Parse(xnode)
  End Sub

  Public Property StyleName As String
  Public ReadOnly Property Items As List(Of StyleItem)
    Get
      Return _styleItems
    End Get
  End Property

  Public Sub Clear()
    _styleItems.Clear()
  End Sub

  Public Sub Parse(xnode As XmlNode)
    Dim aName As String
    Dim aValue As String

    _styleItems.Clear()
    For Each xAttb As XmlAttribute In xnode.Attributes
      Debug.Assert(xAttb.Value IsNot Nothing, "xAttb value is nothing")
      aName = xAttb.Name.Trim
      aValue = xAttb.Value.Trim
      If (aName.Length > 0) And (aValue.Length > 0) Then
        _styleItems.Add(New StyleItem(aName, aValue))
      End If
    Next

    For Each xNode1 As System.Xml.XmlNode In xnode.ChildNodes
      Debug.Assert(xNode1.InnerText IsNot Nothing, "xNode1.InnerText")
      aName = xNode1.Name.Trim
      aValue = xNode1.InnerText.Trim
      ' Only element children count; text and comment nodes are skipped, as are empty elements.
      If (xNode1.NodeType = XmlNodeType.Element) And (aName.Length > 0) And (aValue.Length > 0) Then
        _styleItems.Add(New StyleItem(aName, aValue))
      End If
    Next xNode1
  End Sub

End Class
