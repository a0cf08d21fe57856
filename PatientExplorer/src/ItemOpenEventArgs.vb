''' <summary>
''' Carries two string tags, one for the parent and one for the opened item, to event handlers.
''' </summary>
Class ItemOpenEventArgs
    Inherits EventArgs
    Public Sub New(ByVal parentTag As String, ByVal itemTag As String)
        MyBase.New()
        Me.ParentTag = parentTag
        Me.ItemTag = itemTag
    End Sub
    Public Property ParentTag As String = ""
    Public Property ItemTag As String = ""
End Class
