''' <summary>
''' The local image cache index (image_resources.xml): one row per cached image file.
''' </summary>
Public Class ImageResourcesDataSet
    Inherits DataSet

    ''' <summary>
    ''' One table instance, added to Tables in the constructor and returned by Images.
    ''' </summary>
    Private ReadOnly _images As New ImagesDataTable()

    Public Sub New()
        DataSetName = "ImageResourcesDataSet"
        Tables.Add(_images)
    End Sub

    Public ReadOnly Property Images As ImagesDataTable
        Get
            Return _images
        End Get
    End Property

    Public Class ImagesDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Images")
            ' These column names match the element names in image_resources.xml, which
            ' ImageResourceManager reads with IgnoreSchema, so a renamed column would load no
            ' data.
            Columns.Add("ResourceGuid", GetType(String))
            Columns.Add("FileName", GetType(String))
            ' Typed as DateTime so the file's text dates come back as dates when read.
            Columns.Add("VersionDate", GetType(DateTime))
        End Sub

        Public Function NewImagesRow() As ImagesRow
            Return DirectCast(NewRow(), ImagesRow)
        End Function

        ''' <summary>
        ''' Shadows hides the base Select only through an ImagesDataTable reference, which is how
        ''' ImageResourceManager calls it; the cast holds because every row is built as an
        ''' ImagesRow.
        ''' </summary>
        Public Shadows Function [Select](filterExpression As String) As ImagesRow()
            Return MyBase.Select(filterExpression).Cast(Of ImagesRow)().ToArray()
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ImagesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ImagesRow)
        End Function
    End Class

    Public Class ImagesRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ResourceGuid As String
            Get
                ' ToString turns DBNull into an empty string.
                Return Me("ResourceGuid").ToString()
            End Get
            Set(value As String)
                Me("ResourceGuid") = value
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

        Public Property VersionDate As DateTime
            Get
                Return CDate(Me("VersionDate"))
            End Get
            Set(value As DateTime)
                Me("VersionDate") = value
            End Set
        End Property
    End Class

End Class
