''' <summary>
''' A saved event-log filter: one row of settings, written to and read from an XML file with
''' WriteXml and ReadXml.
''' </summary>
Public Class EventLogFilterDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table behind every property. All values live in its first row, which SetValue
    ''' creates on first use, so a new instance has no rows until a property is set.
    ''' </summary>
    Private ReadOnly _filter As DataTable

    Public Sub New()
        ' ReadXml matches XML elements to the dataset and table names given here and below, so
        ' renaming them stops existing files from filling the columns.
        MyBase.New("EventLogFilterDataSet")
        _filter = Tables.Add("Filter")
        ' The columns are typed, so GetValue returns Integer, Date or String values that match the
        ' property types.
        _filter.Columns.Add("TimeType", GetType(Integer))
        _filter.Columns.Add("StartDate", GetType(Date))
        _filter.Columns.Add("EndDate", GetType(Date))
        _filter.Columns.Add("Level", GetType(Integer))
        _filter.Columns.Add("Category", GetType(Integer))
        _filter.Columns.Add("Source", GetType(Integer))
        _filter.Columns.Add("AccessType", GetType(Integer))
        _filter.Columns.Add("PersonID", GetType(String))
        _filter.Columns.Add("PatientID", GetType(String))
        _filter.Columns.Add("EntityID", GetType(String))
    End Sub

    Public Property TimeType As Integer
        Get
            ' With no row, or a DBNull in the column, the property reads as 0.
            Return GetValue("TimeType", 0)
        End Get
        Set(value As Integer)
            SetValue("TimeType", value)
        End Set
    End Property

    Public Property StartDate As Date
        Get
            ' A missing start date reads as today's date at midnight, taken at each read, so the
            ' default moves with the clock.
            Return GetValue("StartDate", Date.Today)
        End Get
        Set(value As Date)
            SetValue("StartDate", value)
        End Set
    End Property

    Public Property EndDate As Date
        Get
            Return GetValue("EndDate", Date.Today)
        End Get
        Set(value As Date)
            SetValue("EndDate", value)
        End Set
    End Property

    Public Property Level As Integer
        Get
            Return GetValue("Level", 0)
        End Get
        Set(value As Integer)
            SetValue("Level", value)
        End Set
    End Property

    Public Property Category As Integer
        Get
            Return GetValue("Category", 0)
        End Get
        Set(value As Integer)
            SetValue("Category", value)
        End Set
    End Property

    Public Property Source As Integer
        Get
            Return GetValue("Source", 0)
        End Get
        Set(value As Integer)
            SetValue("Source", value)
        End Set
    End Property

    Public Property AccessType As Integer
        Get
            Return GetValue("AccessType", 0)
        End Get
        Set(value As Integer)
            SetValue("AccessType", value)
        End Set
    End Property

    Public Property PersonID As String
        Get
            ' An ID that was never set and an empty ID both read back as "".
            Return GetValue("PersonID", "")
        End Get
        Set(value As String)
            ' Setting Nothing stores DBNull through SetValue, so this getter then returns ""
            ' again.
            SetValue("PersonID", value)
        End Set
    End Property

    Public Property PatientID As String
        Get
            Return GetValue("PatientID", "")
        End Get
        Set(value As String)
            SetValue("PatientID", value)
        End Set
    End Property

    Public Property EntityID As String
        Get
            Return GetValue("EntityID", "")
        End Get
        Set(value As String)
            SetValue("EntityID", value)
        End Set
    End Property

    ''' <summary>
    ''' A value missing from the file reads as the default given.
    ''' </summary>
    Private Function GetValue(name As String, defaultValue As Object) As Object
        ' Checking Rows.Count first avoids an index error on an empty table, for example right
        ' after construction or after reading a file with no Filter row.
        If _filter.Rows.Count = 0 OrElse IsDBNull(_filter.Rows(0)(name)) Then Return defaultValue
        Return _filter.Rows(0)(name)
    End Function

    Private Sub SetValue(name As String, value As Object)
        ' Only the first set adds a row, and later sets overwrite columns of that same row, so
        ' these setters never add a second row.
        If _filter.Rows.Count = 0 Then _filter.Rows.Add(_filter.NewRow())
        ' Nothing is stored as DBNull, which GetValue reads back as the property's default.
        _filter.Rows(0)(name) = If(value, DBNull.Value)
    End Sub

End Class
