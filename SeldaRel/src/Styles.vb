' Collects named styles loaded from XML, with case-insensitive name lookup. A Style element whose
' name already exists reparses that style in place instead of adding a second entry.
Imports System.Xml

Public Class Styles
  Private _styles As List(Of Style)

  Public Sub New()
    _styles = New List(Of Style)
  End Sub

  Public ReadOnly Property Items As List(Of Style)
    Get
      Return _styles
    End Get
  End Property

  Public Sub Clear()
    If _styles.Count > 0 Then
      _styles.Clear()
    End If
  End Sub

  Public Function GetStyle(styleName As String) As Style
    ' Returns the first style whose name matches ignoring case, or Nothing when none does.
    For i As Integer = 0 To _styles.Count - 1
      If String.Compare(_styles(i).StyleName, styleName, True) = 0 Then
        Return _styles(i)
      End If
    Next

    Return Nothing
  End Function

  Public Sub ParseStyles(xnode As XmlNode)

    ' The existing list is not cleared here, so repeated calls add to or update the styles already
    ' loaded.
    For Each xNode1 As XmlNode In xnode.ChildNodes
      If String.Compare(xNode1.Name, "Style", True) = 0 Then
        ParseStyle(xNode1)
      End If
    Next xNode1
  End Sub

  Private Sub ParseStyle(xnode As XmlNode)
    Dim styleName As String = String.Empty

    For Each xAttb As XmlAttribute In xnode.Attributes
      If String.Compare(xAttb.Name, "Name", True) = 0 Then
        styleName = xAttb.Value
        Exit For
      End If
    Next xAttb

    ' Style elements without a non-empty Name attribute are ignored.
    If styleName.Length > 0 Then
      Dim newStyle As Style = GetStyle(styleName)
      If newStyle Is Nothing Then
        newStyle = New Style(styleName, xnode)
        _styles.Add(newStyle)
      Else
        newStyle.Parse(xnode)
      End If
    End If
  End Sub

End Class
