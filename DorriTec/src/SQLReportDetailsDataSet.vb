''' <summary>
''' Typed data set of a report's details, the XML kept in the report's attributes:
''' &lt;SQLReportDetailsDataSet&gt;&lt;ReportItem&gt;&lt;Title&gt;...&lt;/Title&gt;...&lt;/ReportItem&gt;&lt;/SQLReportDetailsDataSet&gt;.
''' Titles may hold @StartDate, @EndDate and @Hospital, which the viewer fills in.
''' </summary>
Public Class SQLReportDetailsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The table is created with the data set and added to Tables in the constructor. Because of
    ''' this, ReadXml with IgnoreSchema finds it by its name "ReportItem" and loads matching
    ''' elements into it.
    ''' </summary>
    Public ReadOnly Property ReportItem As New ReportItemDataTable

    Public Sub New()
        ' DataSetName sets the root element name that GetXml writes and that ReadXml matches
        ' against.
        DataSetName = "SQLReportDetailsDataSet"
        Tables.Add(ReportItem)
    End Sub

    Public Class ReportItemDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("ReportItem")
            ' This column order is the order that positional Rows.Add calls rely on. Eight values
            ' fill Title through Script in turn, then AutoFormat, then AutoFilter.
            For Each name In {"Title", "Subtitle", "Subtitle2", "TableStyle", "Notes", "Script"}
                Columns.Add(name, GetType(String))
            Next
            Columns.Add("AutoFormat", GetType(Integer))
            Columns.Add("AutoFilter", GetType(Boolean))
        End Sub

        ''' <summary>
        ''' Together with GetRowType, this override makes every row the table creates, including
        ''' rows from Rows.Add and ReadXml, a ReportItemRow, so callers can DirectCast Rows(0) to
        ''' it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ReportItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ReportItemRow)
        End Function
    End Class

    Public Class ReportItemRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property Title As String
            Get
                ' The getters convert with CStr, CInt and CBool, so a DBNull value, for example
                ' from a column absent in the loaded XML, throws InvalidCastException.
                Return CStr(Me("Title"))
            End Get
        End Property

        Public ReadOnly Property Subtitle As String
            Get
                Return CStr(Me("Subtitle"))
            End Get
        End Property

        Public ReadOnly Property Subtitle2 As String
            Get
                Return CStr(Me("Subtitle2"))
            End Get
        End Property

        Public ReadOnly Property TableStyle As String
            Get
                Return CStr(Me("TableStyle"))
            End Get
        End Property

        Public ReadOnly Property Notes As String
            Get
                Return CStr(Me("Notes"))
            End Get
        End Property

        Public Property Script As String
            Get
                Return CStr(Me("Script"))
            End Get
            Set(value As String)
                ' Script is the only settable property. Writing it changes the row in place, and
                ' the next GetXml emits the new text.
                Me("Script") = value
            End Set
        End Property

        Public ReadOnly Property AutoFormat As Integer
            Get
                Return CInt(Me("AutoFormat"))
            End Get
        End Property

        Public ReadOnly Property AutoFilter As Boolean
            Get
                Return CBool(Me("AutoFilter"))
            End Get
        End Property

        ''' <summary>
        ''' Only Subtitle2, TableStyle and Notes have a null check; call it before reading the
        ''' matching property.
        ''' </summary>
        Public Function IsSubtitle2Null() As Boolean
            Return IsNull("Subtitle2")
        End Function

        Public Function IsTableStyleNull() As Boolean
            Return IsNull("TableStyle")
        End Function

        Public Function IsNotesNull() As Boolean
            Return IsNull("Notes")
        End Function
    End Class
End Class
