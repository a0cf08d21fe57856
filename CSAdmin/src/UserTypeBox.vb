Imports PtDataAdaptor

''' <summary>
''' The type of a system user, one of UID.UserTypes. UserType is the type of the user who edits:
''' only types up to it are offered, besides the type already chosen.
''' </summary>
Friend Class UserTypeBox
    Inherits IDChoiceBox

    Private _userType As UID.UserTypes = UID.UserTypes.All

    Public Sub New()
        FillChoices(SelectedID)
    End Sub

    Public Property UserType As UID.UserTypes
        Get
            Return _userType
        End Get
        Set(value As UID.UserTypes)
            _userType = value
            FillChoices(SelectedID)
        End Set
    End Property

    Public Property Value As UID.UserTypes
        Get
            Return CType(SelectedID, UID.UserTypes)
        End Get
        Set(value As UID.UserTypes)
            FillChoices(value)
        End Set
    End Property

    Private Sub FillChoices(current As Integer)
        Items.Clear()
        AddEnumChoices(GetType(UID.UserTypes), Function(type) type <= _userType OrElse type = current)
        SelectedID = current
    End Sub
End Class
