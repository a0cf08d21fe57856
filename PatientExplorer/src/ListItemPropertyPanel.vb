''' <summary>
''' Declares an empty class that holds no state and no behaviour.
''' </summary>
Public Class ListItemPropertyPanel

End Class
