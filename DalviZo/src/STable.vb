' Holds one named table of form data: a column list supplied by the caller, the rows read from XML
' or added to it, and display metadata such as lock, caption and page. Rows are SDataRow objects
' built against the stored column list. They are parsed from the Row children of a table element
' and written back under an element named after TableName. The form container registers tables by
' name and hands each matching XML node to ParseData, which replaces all rows.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Class STable
    'hold data - multi rows
    Private _rows As List(Of SDataRow) = New List(Of SDataRow)

    'hold list of columns ' map from column to element
    Private _columns As List(Of SColumn)


    Private _Lock As Boolean
    Private _Mandatory As Boolean
    Private _Enabled As Boolean
    Private _CatName As String = ""
    Private _CatDesc As String = ""
    Private _CCode As String = ""
    Private _ElementName As String = ""
    Private _Caption As String = ""
    Private _PageID As Integer
    Private _TableName As String
    Private _TableDesc As String

    ''' <summary>
    ''' An empty pTableDesc falls back to the table name.
    ''' </summary>
    Public Sub New(ByVal pTableName As String, ByVal pTableDesc As String, ByVal pColumns As List(Of SColumn))
        TableName = pTableName
        If pTableDesc.Length = 0 Then
            TableDesc = pTableName
        Else
            TableDesc = pTableDesc
        End If
        _columns = pColumns
    End Sub

    Public Property Lock As Boolean
        Get
            Return _Lock
        End Get
        Set(value As Boolean)
            _Lock = value
        End Set
    End Property

    Public Property Mandatory As Boolean
        Get
            Return _Mandatory
        End Get
        Set(value As Boolean)
            _Mandatory = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
        End Set
    End Property

    Public Property CatName As String
        Get
            Return _CatName
        End Get
        Set(value As String)
            _CatName = value
        End Set
    End Property

    Public Property CatDesc As String
        Get
            Return _CatDesc
        End Get
        Set(value As String)
            _CatDesc = value
        End Set
    End Property

    Public Property CCode As String
        Get
            Return _CCode
        End Get
        Set(value As String)
            _CCode = value
        End Set
    End Property

    Public Property ElementName As String
        Get
            Return _ElementName
        End Get
        Set(value As String)
            _ElementName = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property

    Public Property PageID As Integer
        Get
            Return _PageID
        End Get
        Set(value As Integer)
            _PageID = value
        End Set
    End Property

    ''' <summary>
    ''' When no list is stored, the getter returns a new empty list on each call, so items added to
    ''' that list are not kept.
    ''' </summary>
    Public Property Columns As List(Of SColumn)
        Get
            If _columns Is Nothing Then
                Return New List(Of SColumn)
            Else
                Return _columns
            End If
        End Get
        Set(value As List(Of SColumn))
            _columns = value
        End Set
    End Property

    Public Property TableName As String
        Get
            Return _TableName
        End Get
        Set(value As String)
            _TableName = value
        End Set
    End Property

    Public Property TableDesc As String
        Get
            Return _TableDesc
        End Get
        Set(value As String)
            _TableDesc = value
        End Set
    End Property

    Public ReadOnly Property RowCount As Integer
        Get
            Return _rows.Count
        End Get
    End Property

    Public Sub Clear()
        _rows.Clear()
    End Sub

    Public Sub AddRow(ByVal row As SDataRow)
        _rows.Add(row)
    End Sub

    ''' <summary>
    ''' An index outside 0 to RowCount-1 returns a new blank row that is not stored. The stored
    ''' column list is passed directly, without the getter's empty-list fallback.
    ''' </summary>
    Public Function GetRow(ByVal rowIndex As Integer) As SDataRow
        If rowIndex >= 0 And rowIndex < RowCount Then
            Return _rows(rowIndex)
        Else
            Return New SDataRow(TableName, _columns)
        End If
    End Function

    '    xNode - data table node
    Public Sub ParseData(ByVal xNode As XmlNode)
        ' Existing rows are dropped first, so reparsing replaces the data. TableName then takes
        ' the node's name, which may differ in case from the name the table was registered under.
        Call Clear()
        TableName = xNode.Name
        For Each xChild As XmlNode In xNode.ChildNodes
            ' Row names are matched ignoring case. Other children are ignored.
            If xChild.Name.ToLower() = "row" Then
                ParseDataRow(xChild)
            End If
        Next
    End Sub

    '   xNode = "row" node
    Private Sub ParseDataRow(ByVal xNode As XmlNode)
        ' Each parsed row gets this table's name and column list before reading its values.
        Dim dr As SDataRow = New SDataRow(Me.TableName, _columns)
        dr.ParseDataRow(xNode)
        _rows.Add(dr)
    End Sub

    Public Sub WriteData(ByVal writer As XmlWriter)
        ' Writes nothing when TableName is empty. Otherwise all rows go under one element, in the
        ' order they were stored.
        If TableName.Length > 0 Then
            writer.WriteStartElement(TableName)
            For Each _row In _rows
                _row.WriteData(writer)
            Next
            writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Creates a detached row for rowTableName. It is kept only after AddRow.
    ''' </summary>
    Public Function NewRow(ByVal rowTableName As String) As SDataRow
        Return New SDataRow(rowTableName, _columns)
    End Function

    ''' <summary>
    ''' Serialises only this table as unindented XML without a declaration, naming the element
    ''' DataTable when TableName is empty. Writer errors are not caught here and reach the caller.
    ''' </summary>
    Public Function ToXML() As String
        Dim strXML As String = String.Empty
        Dim sw As New StringBuilder()
        Dim settings As XmlWriterSettings = New XmlWriterSettings()
        settings.OmitXmlDeclaration = True
        settings.Indent = False
        settings.NewLineOnAttributes = False

        Using writer As XmlWriter = XmlWriter.Create(sw, settings)
            writer.WriteStartDocument()
            If TableName.Length = 0 Then
                writer.WriteStartElement("DataTable")
            Else
                writer.WriteStartElement(TableName)
            End If

            For Each _row In _rows
                _row.WriteData(writer)
            Next

            writer.WriteEndElement()
            writer.WriteEndDocument()

            writer.Flush()
            writer.Close()

            strXML = sw.ToString()
        End Using
        Return strXML
    End Function
End Class
