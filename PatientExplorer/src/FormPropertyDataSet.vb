Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' A form's properties (one row) and its change history, shown by FormPropertyDialog. Filled by
''' the table adapters below from cssp_GetFormProperties and cssp_GetFormHistory.
''' </summary>
Friend Class FormPropertyDataSet
    Inherits DataSet

    ''' <summary>
    ''' The fixed columns set the types. SqlDataAdapter.Fill matches result columns to them by name
    ''' and, with its default schema action, adds any result column not declared here.
    ''' </summary>
    Private ReadOnly _formProperties As New DataTable("FormProperties")
    Private ReadOnly _formHistory As New DataTable("FormHistory")

    Public Sub New()
        MyBase.New("FormPropertyDataSet")
        With _formProperties.Columns
            .Add("FormID", GetType(Integer))
            .Add("FormTypeName", GetType(String))
            .Add("CaseID", GetType(Integer))
            .Add("CaseTypeName", GetType(String))
            .Add("PatientID", GetType(Integer))
            .Add("InstitutionName", GetType(String))
            .Add("StartDate", GetType(Date))
            .Add("CaseStatusName", GetType(String))
        End With
        With _formHistory.Columns
            .Add("EventLogID", GetType(Long))
            .Add("DateTime", GetType(Date))
            .Add("AccessType", GetType(String))
            .Add("UserName", GetType(String))
        End With
        ' The tables join the set, so FormProperties and FormHistory return the same instances the
        ' set holds.
        Tables.Add(_formProperties)
        Tables.Add(_formHistory)
    End Sub

    Public ReadOnly Property FormProperties As DataTable
        Get
            Return _formProperties
        End Get
    End Property

    Public ReadOnly Property FormHistory As DataTable
        Get
            Return _formHistory
        End Get
    End Property
End Class

Namespace FormPropertyDataSetTableAdapters

    ''' <summary>
    ''' Fills a table from a stored procedure taking @FormID. The connection defaults to
    ''' My.Settings.csConnectionString until the caller sets one.
    ''' </summary>
    Friend MustInherit Class FormTableAdapter
        Inherits Component

        Private _connection As SqlConnection

        Protected MustOverride ReadOnly Property ProcedureName As String

        Public Property ClearBeforeFill As Boolean = True

        Public Property Connection As SqlConnection
            Get
                ' The first read builds a connection from the settings, and every later read
                ' returns that same object until the caller sets another.
                If _connection Is Nothing Then _connection = New SqlConnection(My.Settings.csConnectionString)
                Return _connection
            End Get
            Set(value As SqlConnection)
                _connection = value
            End Set
        End Property

        Public Function Fill(ByVal dataTable As DataTable, ByVal formID As Integer) As Integer
            ' With the default True, filling for another form replaces the old rows. False appends
            ' the new rows to them.
            If ClearBeforeFill Then dataTable.Clear()
            ' Only the command and the adapter are disposed here, not the connection. Fill opens a
            ' closed connection and closes it again, so the connection ends in the state it had
            ' before the call.
            Using cmd As New SqlCommand(ProcedureName, Connection) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.Add("@FormID", SqlDbType.Int).Value = formID
                Using da As New SqlDataAdapter(cmd)
                    ' Returns the number of rows the procedure added to the table.
                    Return da.Fill(dataTable)
                End Using
            End Using
        End Function
    End Class

    Friend Class FormPropertiesTableAdapter
        Inherits FormTableAdapter

        ''' <summary>
        ''' The only difference between the two adapters is the procedure name; Fill does the rest.
        ''' </summary>
        Protected Overrides ReadOnly Property ProcedureName As String
            Get
                Return "cssp_GetFormProperties"
            End Get
        End Property
    End Class

    Friend Class FormHistoryTableAdapter
        Inherits FormTableAdapter

        Protected Overrides ReadOnly Property ProcedureName As String
            Get
                Return "cssp_GetFormHistory"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The designer's manager for the adapters; the dialog only reads, so it holds the settings.
    ''' </summary>
    Friend Class TableAdapterManager
        Inherits Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        ''' <summary>
        ''' These properties only store values, and nothing in these classes reads them.
        ''' </summary>
        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property Connection As IDbConnection
        Public Property UpdateOrder As UpdateOrderOption
    End Class
End Namespace
