''' <summary>
''' The data dictionary item (its ID) that was double-clicked in a list.
''' </summary>
Public Class DDItemDoubleClickEventArgs
    Inherits EventArgs

    Public ReadOnly Property ID As Integer

    Public Sub New(id As Integer)
        Me.ID = id
    End Sub

End Class
