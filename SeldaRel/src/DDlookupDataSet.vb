Imports System.Data.SqlClient

''' <summary>
''' The lookup values (selections) of one data dictionary item, as DDItemView and LookupDialog
''' edit them.
''' </summary>
Public Class DDlookupDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in the field and added to Tables in the constructor, so DDLookups always
    ''' returns this same instance.
    ''' </summary>
    Private ReadOnly _lookups As New DDLookupsDataTable()

    Public Sub New()
        DataSetName = "DDlookupDataSet"
        Tables.Add(_lookups)
    End Sub

    Public ReadOnly Property DDLookups As DDLookupsDataTable
        Get
            Return _lookups
        End Get
    End Property

    Public Class DDLookupsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("DDLookups")
            ' The defaults give a new row, such as one added in the grid, empty strings and 0
            ' instead of DBNull.
            Columns.Add("ItemValue", GetType(String)).DefaultValue = String.Empty
            Columns.Add("Desc", GetType(String)).DefaultValue = String.Empty
            Columns.Add("ICD10", GetType(String)).DefaultValue = String.Empty
            ' SortOrder 0 means no explicit order; LookupDialog then saves the row's position
            ' instead.
            Columns.Add("SortOrder", GetType(Short)).DefaultValue = CShort(0)
        End Sub

        Public Function NewDDLookupsRow() As DDLookupsRow
            ' The cast holds because NewRowFromBuilder builds every row of this table as a
            ' DDLookupsRow.
            Return DirectCast(NewRow(), DDLookupsRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for each row it creates, including rows added by Fill, so every row
        ''' can be cast to DDLookupsRow as LookupDialog does.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New DDLookupsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(DDLookupsRow)
        End Function
    End Class

    Public Class DDLookupsRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ItemValue As String
            Get
                ' ToString turns a DBNull from the database into an empty string, so callers can
                ' test Length without a null check.
                Return Me("ItemValue").ToString()
            End Get
            Set(value As String)
                Me("ItemValue") = value
            End Set
        End Property

        Public Property Desc As String
            Get
                Return Me("Desc").ToString()
            End Get
            Set(value As String)
                Me("Desc") = value
            End Set
        End Property

        Public Property ICD10 As String
            Get
                Return Me("ICD10").ToString()
            End Get
            Set(value As String)
                Me("ICD10") = value
            End Set
        End Property

        Public Property SortOrder As Short
            Get
                ' A DBNull sort order reads as 0, the same as unset.
                Return If(IsDBNull(Me("SortOrder")), CShort(0), CShort(Me("SortOrder")))
            End Get
            Set(value As Short)
                Me("SortOrder") = value
            End Set
        End Property
    End Class

End Class

Namespace DDlookupDataSetTableAdapters

    ''' <summary>
    ''' Fills DDLookups with an item's lookups (usp_GetDDItemLookupsByItemID: ItemValue, Desc,
    ''' ICD10, SortOrder), in sort order.
    ''' </summary>
    Public Class DDLookupsTableAdapter

        Public Property Connection As SqlConnection

        Public Function Fill(table As DDlookupDataSet.DDLookupsDataTable, itemID As Integer) As Integer
            ' Connection must be set before Fill; the data adapter opens a closed connection
            ' itself and closes it again afterwards.
            Dim cmd As New SqlCommand("usp_GetDDItemLookupsByItemID", Connection)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ItemID", itemID))
            ' The table has no primary key, so without this Clear a second Fill would append
            ' duplicate rows.
            table.Clear()
            Using adapter As New SqlDataAdapter(cmd)
                ' Result columns not defined in the table are dropped rather than added; the four
                ' columns are matched by name.
                adapter.MissingSchemaAction = MissingSchemaAction.Ignore
                ' The count of rows loaded, 0 when the item has no lookups.
                Return adapter.Fill(table)
            End Using
        End Function

    End Class

End Namespace
