' Loads an XML string of tables, rows and column elements back into a DataSet supplied by the
' caller. ParseDataSet treats each child element of the root as a table, and ParseTable numbers
' the element children under each one as rows. ParseTableRow sends each column element's text to
' EnsureFieldExist and SetFieldValue, which create tables, string columns and blank rows as
' needed. Table and column names are matched without regard to case. Exceptions are caught and
' shown through CSError.CSErrorHandler rather than thrown, so a failure shows up as a False result
' or as missing values.
Imports DalviZo

Public Class sfmlParser


    Public Function ParseDataSet(ByVal dataDocument As String, ByVal dataSource As DataSet) As Boolean
        Dim resultCode As Boolean
        ' Every lookup helper below reads this field, so ParseDataSet must run before
        ' FindDataTable or the other public helpers are called on their own.
        _dataSource = dataSource

        Try
            ' An empty document returns False and leaves the DataSet untouched; dataDocument must
            ' not be Nothing.
            If dataDocument.Length > 0 Then
                Dim xDoc As New System.Xml.XmlDocument()
                ' With no resolver, LoadXml does not fetch external DTDs or entities.
                xDoc.XmlResolver = Nothing
                xDoc.LoadXml(dataDocument)

                If xDoc IsNot Nothing Then
                    If xDoc.DocumentElement.HasAttributes Then
                        For Each tN As System.Xml.XmlAttribute In xDoc.DocumentElement.Attributes
                        Next
                    End If

                    If xDoc.DocumentElement.HasChildNodes Then
                        For Each xN As System.Xml.XmlNode In xDoc.DocumentElement.ChildNodes
                            ' Only element children count as tables; text, comment and whitespace
                            ' nodes are skipped.
                            Dim xElement As System.Xml.XmlElement = TryCast(xN, System.Xml.XmlElement)
                            If xElement IsNot Nothing Then
                                Dim tableName = xN.Name
                                ParseTable(tableName, xElement)
                            End If
                        Next
                    End If
                    ' True is returned even if some values failed, because SetFieldValue reports
                    ' its own errors without rethrowing.
                    resultCode = True
                End If
            End If
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try

        Return resultCode
    End Function

    Private Sub ParseTable(ByVal tableName As String, ByVal xNode As System.Xml.XmlElement)

        ' The index starts at 0 for each table and advances only on element children, whatever
        ' their name, so the nth row element maps to row index n-1.
        Dim rowIdx As Integer
        If xNode.HasChildNodes Then
            For Each xN As System.Xml.XmlNode In xNode.ChildNodes
                Dim xElement As System.Xml.XmlElement = TryCast(xN, System.Xml.XmlElement)
                If xElement IsNot Nothing Then
                    ParseTableRow(tableName, rowIdx, xElement)
                    rowIdx = rowIdx + 1
                End If
            Next
        End If
    End Sub

    Private Sub ParseTableRow(ByVal tableName As String, ByVal row As Integer, ByVal xNode As System.Xml.XmlElement)

        If xNode.HasChildNodes Then
            For Each xN As System.Xml.XmlNode In xNode.ChildNodes
                If TypeOf xN Is System.Xml.XmlElement Then

                    Dim columnName As String = xN.Name
                    ' InnerText concatenates all nested text, so any markup inside a column
                    ' element is flattened into one string.
                    Dim columnText As String = xN.InnerText

                    EnsureFieldExist(tableName, columnName)
                    SetFieldValue(tableName, row, columnName, columnText)
                End If
            Next
        End If
    End Sub

    Public Sub EnsureFieldExist(ByVal tableName As String, ByVal columnName As String)

        If tableName.Length > 0 Or columnName.Length > 0 Then
            ' A table not yet in the DataSet is created together with one blank row.
            Dim tbl As DataTable = FindDataTable(tableName)

            If tbl Is Nothing Then
                tbl = AddDataTable(tableName)
                InitDataTable(tbl)
            End If

            Dim col As DataColumn = FindDataColumn(tbl, columnName)
            If col Is Nothing Then
                ' New columns are strings with an empty default, so rows created afterward hold an
                ' empty string instead of DBNull.
                col = New DataColumn(columnName)
                col.DataType = System.Type.GetType("System.String")
                col.DefaultValue = String.Empty
                tbl.Columns.Add(col)
            End If
        End If
    End Sub

    Public Sub SetFieldValue(ByVal tableName As String, ByVal row As Integer, ByVal columnName As String, ByVal value As String)
        Try
            Dim tbl As DataTable = FindDataTable(tableName)

            If tbl Is Nothing Then
                tbl = AddDataTable(tableName)
            End If

            ' Rows are added one at a time. Example: with 1 existing row, row = 1 adds a second
            ' row and is written. Row = 3 also adds one row, but the write is then skipped because
            ' 3 is still not below the new count of 2.
            If row >= 0 And row + 1 > tbl.Rows.Count Then
                InitDataTable(tbl)
            End If

            If row >= 0 And row < tbl.Rows.Count Then
                Dim columnIdx As Integer
                columnIdx = -1
                For idx = 0 To tbl.Columns.Count - 1
                    If String.Compare(tbl.Columns(idx).ColumnName, columnName, True) = 0 Then
                        columnIdx = idx
                        Exit For
                    End If
                Next
                ' Columns.Add with only a name creates a string column.
                If columnIdx = -1 Then
                    ' crate new column
                    tbl.Columns.Add(columnName)
                    columnIdx = tbl.Columns.Count - 1
                End If

                If columnIdx >= 0 Then
                    tbl.Rows(row)(columnIdx) = value
                End If
            End If
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one row, filling non-nullable string, Int16, Int32, Single and Boolean columns with
    ''' empty, zero or False values. Columns of other types, DateTime included, stay unset.
    ''' </summary>
    Private Sub InitDataTable(ByVal tbl As DataTable)
        Dim row As DataRow
        row = tbl.NewRow
        For i As Integer = 0 To tbl.Columns.Count - 1
            Dim col As DataColumn = tbl.Columns(i)
            If col.AllowDBNull = False Then
                Dim sDataType As String = col.DataType.ToString
                Select Case sDataType
                    Case "System.DateTime"
                        ' it cannot be initialized !!
                    Case "System.String"
                        row(i) = String.Empty
                    Case "System.Int16", "System.Int32", "System.Single"
                        row(i) = 0
                    Case "System.Boolean"
                        row(i) = False
                End Select
            End If
        Next
        tbl.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Returns the first table whose name matches regardless of case, or Nothing when none does.
    ''' </summary>
    Public Function FindDataTable(ByVal tableName As String) As DataTable
        For Each tab As DataTable In _dataSource.Tables
            If String.Compare(tab.TableName, tableName, True) = 0 Then
                Return tab
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' A Nothing table yields Nothing, so a failed FindDataTable result can be passed straight in.
    ''' </summary>
    Public Function FindDataColumn(ByVal tab As DataTable, ByVal colName As String) As DataColumn
        If tab Is Nothing Then
            Return Nothing
        Else
            For Each col As DataColumn In tab.Columns
                If String.Compare(col.ColumnName, colName, True) = 0 Then
                    Return col
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Creates a table with the given name and registers it in the stored DataSet.
    ''' </summary>
    Private Function AddDataTable(ByVal tableName As String) As DataTable
        Dim oTable As DataTable = FindDataTable(tableName)
        If oTable Is Nothing Then
            oTable = New DataTable(tableName)
        End If
        _dataSource.Tables.Add(oTable)

        Return oTable
    End Function

    ''' <summary>
    ''' Target DataSet shared by all methods; it is assigned only in ParseDataSet.
    ''' </summary>
    Private _dataSource As DataSet

End Class
