''' <summary>
''' The system user record (table ATUser) that SystemUserDialog wires to its binding source; the
''' columns are those ATUserTableAdapter maps.
''' </summary>
Friend Class SystemUserDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table; it is created once and is never replaced.
    ''' </summary>
    Private ReadOnly _tableATUser As ATUserDataTable

    Public Sub New()
        DataSetName = "SystemUserDataSet"
        _tableATUser = New ATUserDataTable()
        ' Adding the table to Tables is what lets HasChanges and data binding see it.
        Tables.Add(_tableATUser)
    End Sub

    Public ReadOnly Property ATUser As ATUserDataTable
        Get
            Return _tableATUser
        End Get
    End Property

    Public Class ATUserDataTable
        Inherits DataTable

        ''' <summary>
        ''' No column has a default or a key, so a new row holds DBNull in every column until it is
        ''' filled. Byte and Short types must match the values that are bound.
        ''' </summary>
        Public Sub New()
            MyBase.New("ATUser")
            Columns.Add("UserID", GetType(Integer))
            Columns.Add("UserType", GetType(Byte))
            Columns.Add("HomeInstitutionID", GetType(Short))
            Columns.Add("AccessLevel", GetType(Byte))
            Columns.Add("CurrentUserID", GetType(Integer))
            Columns.Add("CurrentUserInstitution", GetType(Short))
            Columns.Add("UserName", GetType(String))
            Columns.Add("AuthenticationType", GetType(Byte))
            Columns.Add("FullName", GetType(String))
            Columns.Add("IPAddress", GetType(String))
            Columns.Add("RowStatus", GetType(Byte))
            Columns.Add("Password", GetType(String))
            Columns.Add("AccessGroupID", GetType(Short))
            Columns.Add("CanViewPatientID", GetType(Boolean))
        End Sub
    End Class
End Class

Namespace SystemUserDataSetTableAdapters

    ''' <summary>
    ''' Holds the adapter and two update options as properties; there is no UpdateAll here.
    ''' </summary>
    Friend Class TableAdapterManager
        Inherits System.ComponentModel.Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        Public Property ATUserTableAdapter As ATUserTableAdapter
        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property UpdateOrder As UpdateOrderOption
    End Class
End Namespace
