''' <summary>
''' The RowStatus of a system user: 1 active (the default of a new user), 2 locked, 3 disabled.
''' </summary>
Friend Class UserStatusBox
    Inherits IDChoiceBox

    Public Sub New()
        AddChoice(1, "Active")
        AddChoice(2, "Locked")
        AddChoice(3, "Disabled")
    End Sub

    Public Property Value As Short
        Get
            Return CShort(SelectedID)
        End Get
        Set(value As Short)
            SelectedID = value
        End Set
    End Property
End Class
