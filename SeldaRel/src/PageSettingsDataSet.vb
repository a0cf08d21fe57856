''' <summary>
''' The local page cache index (PageSettings.xml): one row per cached page definition file.
''' </summary>
Public Class PageSettingsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single table is created here and added to Tables in the constructor, and PageSettings
    ''' always returns this same instance.
    ''' </summary>
    Private ReadOnly _pageSettings As New PageSettingsDataTable()

    Public Sub New()
        ' DataSetName becomes the root element name when the data set is written as XML.
        DataSetName = "PageSettingsDataSet"
        Tables.Add(_pageSettings)
    End Sub

    Public ReadOnly Property PageSettings As PageSettingsDataTable
        Get
            Return _pageSettings
        End Get
    End Property

    Public Class PageSettingsDataTable
        Inherits DataTable

        Public Sub New()
            ' The table name is the element name for each row in the XML file.
            MyBase.New("PageSettings")
            ' These column names must match the strings used in the PageSettingsRow properties
            ' below.
            Columns.Add("PageID", GetType(Integer))
            Columns.Add("LanguageID", GetType(Short))
            Columns.Add("Folder", GetType(String))
            Columns.Add("FileName", GetType(String))
            Columns.Add("VersionDate", GetType(DateTime))
        End Sub

        Public Function NewPageSettingsRow() As PageSettingsRow
            ' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The row is not
            ' in the table until it is added to Rows.
            Return DirectCast(NewRow(), PageSettingsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New PageSettingsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(PageSettingsRow)
        End Function
    End Class

    Public Class PageSettingsRow
        Inherits DataRow

        ''' <summary>
        ''' Rows can only be built by the table, through its row builder.
        ''' </summary>
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property PageID As Integer
            Get
                ' A column that was never set holds DBNull, so this getter and those for
                ' LanguageID and VersionDate throw on a fresh row. Folder and FileName give an
                ' empty string instead.
                Return CInt(Me("PageID"))
            End Get
            Set(value As Integer)
                Me("PageID") = value
            End Set
        End Property

        Public Property LanguageID As Short
            Get
                Return CShort(Me("LanguageID"))
            End Get
            Set(value As Short)
                Me("LanguageID") = value
            End Set
        End Property

        Public Property Folder As String
            Get
                Return Me("Folder").ToString()
            End Get
            Set(value As String)
                Me("Folder") = value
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
