Imports PtDataAdaptor

''' <summary>
''' Which patients a system user reaches: UID.AccessLevels AccessGroup (0), Hospital (1) or
''' AllPatients (2).
''' </summary>
Friend Class AccessLevelBox
    Inherits IDChoiceBox

    Public Sub New()
        AddEnumChoices(GetType(UID.AccessLevels), Function(level) True)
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
