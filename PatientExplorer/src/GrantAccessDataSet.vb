''' <summary>
''' The single row that records a grant: who grants access to which case and why. GrantAccessDialog
''' binds CaseGrantTo and ReasonToGrant to its controls and sends GetXml as @MetaData.
''' </summary>
Friend Class GrantAccessDataSet
    Inherits DataSet

    Private ReadOnly _table As New DataTable("GrantAccessPermissionTable")

    Public Sub New()
        MyBase.New("GrantAccessDataSet")
        With _table.Columns
            .Add("UserID", GetType(Integer))
            .Add("UserName", GetType(String))
            .Add("PatientID", GetType(Integer))
            .Add("CaseID", GetType(Integer))
            .Add("CaseOwnerID", GetType(Integer))
            .Add("CaseGrantTo", GetType(String))
            .Add("ReasonToGrant", GetType(String))
        End With
        Tables.Add(_table)
    End Sub

    Public ReadOnly Property GrantAccessPermissionTable As DataTable
        Get
            Return _table
        End Get
    End Property

    Public Sub AddNew(ByVal userID As Integer, ByVal userName As String, ByVal patientID As Integer, ByVal caseID As Integer,
                      ByVal caseOwnerID As Integer)
        _table.Rows.Clear()
        _table.Rows.Add(userID, userName, patientID, caseID, caseOwnerID, "", "")
    End Sub
End Class
