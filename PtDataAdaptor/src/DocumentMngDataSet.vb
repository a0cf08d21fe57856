''' <summary>
''' Typed DataSet of the download cache list (docList.xml): one Docs row per downloaded document,
''' with the document's modification date when it was cached.
''' </summary>
Public Class DocumentMngDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once with the set; Docs always returns this same instance.
    ''' </summary>
    Private ReadOnly _docs As New DocsDataTable()

    Public Sub New()
        DataSetName = "DocumentMngDataSet"
        ' Added to Tables so its rows are held, and written or read, as part of the set under the
        ' table name Docs.
        Tables.Add(_docs)
    End Sub

    Public ReadOnly Property Docs As DocsDataTable
        Get
            Return _docs
        End Get
    End Property

    Public Class DocsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Docs")
            Columns.Add("GUID", GetType(String))
            ' The date is stored as text, so any comparison of it is a string comparison.
            Columns.Add("DateLastUpdate", GetType(String))
        End Sub

        Public Function NewDocsRow() As DocsRow
            ' NewRow builds its rows through NewRowFromBuilder, so the cast always succeeds; the
            ' row is not yet added to the table.
            Return CType(NewRow(), DocsRow)
        End Function

        ''' <summary>
        ''' Together with NewRowFromBuilder, this makes the table create a DocsRow for every row.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(DocsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New DocsRow(builder)
        End Function
    End Class

    Public Class DocsRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property GUID As String
            Get
                ' ToString turns DBNull into an empty string, so an unset GUID reads as "".
                Return Me("GUID").ToString()
            End Get
            Set(value As String)
                Me("GUID") = value
            End Set
        End Property

        Public Property DateLastUpdate As String
            Get
                Return Me("DateLastUpdate").ToString()
            End Get
            Set(value As String)
                Me("DateLastUpdate") = value
            End Set
        End Property
    End Class
End Class
