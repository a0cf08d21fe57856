''' <summary>
''' The user's access level for each case type: 0 no access, 1 read only, 3 update, 255 full
''' control (the levels of PatientExplorer's PTFormAdaptor.CaseAccessPermissions).
''' </summary>
Friend Class CasePermissions

    Private ReadOnly _permissions As New Dictionary(Of Short, Short)

    ''' <summary>
    ''' A case type with no level held gives 0, no access.
    ''' </summary>
    Public Function GetCaseAccessPermission(ByVal caseType As Short) As Short
        Dim permission As Short = 0
        _permissions.TryGetValue(caseType, permission)
        Return permission
    End Function

End Class
