''' <summary>
''' One institution (id, abbreviation, name) as a group, carried as its XML between the case tree
''' and the form that opens.
''' </summary>
Public Class InstitutionInfo
    Inherits SDataGroup

    Public Sub New(ByVal xml As String)
        MyBase.New("InstitutionInfo")
        If xml IsNot Nothing AndAlso xml.Length > 0 Then LoadXML(xml)
    End Sub

    Public Sub New(ByVal id As Short, ByVal abbrev As String, ByVal name As String)
        MyBase.New("InstitutionInfo")
        Me.SetValue("InstitutionID", id.ToString())
        Me.SetValue("InstitutionAbbrev", abbrev)
        Me.SetValue("InstitutionName", name)
    End Sub

    Public ReadOnly Property InstitutionAbbrev() As String
        Get
            Return Me.GetValue("InstitutionAbbrev")
        End Get
    End Property
    Public ReadOnly Property InstitutionName() As String
        Get
            Return Me.GetValue("InstitutionName")
        End Get
    End Property
End Class
