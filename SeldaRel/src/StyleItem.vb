''' <summary>
''' One style setting: a name paired with its string value.
''' </summary>
Public Class StyleItem

  Public Sub New(styleName As String, value As String)
    Name = styleName
    Me.Value = value
  End Sub

  Public Property Name As String
  Public Property Value As String

End Class
