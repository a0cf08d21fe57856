''' <summary>
''' Typed DataSet of the local document list (documents.xml): one PtDocuments row per cached
''' document, keyed by its GUID.
''' </summary>
Public Class PtDocumentDataSet
    Inherits DataSet

    ''' <summary>
    ''' This table is created with the data set and added to Tables in the constructor, so the
    ''' PtDocuments property keeps returning this same instance.
    ''' </summary>
    Private ReadOnly _ptDocuments As New PtDocumentsDataTable()

    Public Sub New()
        DataSetName = "PtDocumentDataSet"
        Tables.Add(_ptDocuments)
    End Sub

    Public ReadOnly Property PtDocuments As PtDocumentsDataTable
        Get
            Return _ptDocuments
        End Get
    End Property

    Public Class PtDocumentsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("PtDocuments")
            ' All three columns are strings, including FileDateTime, so any date in that column is
            ' held and sorted as text, not as a date.
            Columns.Add("GUID", GetType(String))
            Columns.Add("FileName", GetType(String))
            Columns.Add("FileDateTime", GetType(String))
        End Sub

        Public Function NewPtDocumentsRow() As PtDocumentsRow
            ' The cast succeeds because NewRowFromBuilder builds each row of this table as a
            ' PtDocumentsRow, and GetRowType reports the same type to the base table.
            Return CType(NewRow(), PtDocumentsRow)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PtDocumentsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New PtDocumentsRow(builder)
        End Function
    End Class

    Public Class PtDocumentsRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property GUID As String
            Get
                ' A DBNull value converts to an empty string, so reading a column that was never
                ' set returns "" rather than failing.
                Return Me("GUID").ToString()
            End Get
            Set(value As String)
                Me("GUID") = value
            End Set
        End Property

        Public Property FileName As String
            Get
                Return Me("FileName").ToString()
            End Get
            Set(value As String)
                Me("FileName") = value
            End Set
        End Property

        Public Property FileDateTime As String
            Get
                Return Me("FileDateTime").ToString()
            End Get
            Set(value As String)
                Me("FileDateTime") = value
            End Set
        End Property
    End Class
End Class
