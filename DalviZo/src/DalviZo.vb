' Holds one form's data as named data groups plus named tables, and converts it to and from XML.
' Groups are found by case-insensitive name, and most accessors create a group on demand, so a
' lookup by category can add an empty group. Two fixed groups, PatientDemographics and
' FormProperties, are created by the constructor, recreated by Clear and refilled by ParseFormData
' from their own strings. Tables must be registered with AddTable before ParseFormData can fill
' them. ToXML writes the root, an optional SPID, the embedded groups and then the tables, and
' ParseFormData reads that layout back.
Imports System.Xml

Public Class DalviZo

    ''' <summary>
    ''' Groups in insertion order. After construction or Clear the two fixed groups come first, and
    ''' ToXML writes groups in this order.
    ''' </summary>
    Private _gpList As List(Of SDataGroup)
    ''' <summary>
    ''' Registered tables. ParseFormData only fills entries already in this list, matched by name
    ''' ignoring case.
    ''' </summary>
    Private _tables As List(Of STable)
    Private _FormTypeName As String

    Public Sub New()
        FormTypeName = String.Empty
        _gpList = New List(Of SDataGroup)
        _tables = New List(Of STable)
        ' The two fixed groups must exist before CanViewPatientIdentifier, Clean or ToXML look
        ' them up by name.
        Call AddPatientDemographicsGroup()
        Call AddFormPropertiesDataGroup()
    End Sub

    Public ReadOnly Property DataGroups As List(Of SDataGroup)
        Get
            Return _gpList
        End Get
    End Property

    Public ReadOnly Property Tables As List(Of STable)
        Get
            Return _tables
        End Get
    End Property

    Public Property FormTypeName As String
        Get
            Return _FormTypeName
        End Get
        Set(value As String)
            _FormTypeName = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the flag on the PatientDemographics group. If no group of that name is
    ''' found, the getter gives False and the setter does nothing.
    ''' </summary>
    Public Property CanViewPatientIdentifier As Boolean
        Get
            Dim dg = CType(GetDataGroupByName("PatientDemographics"), PatientInfoDataGroup)
            If dg IsNot Nothing Then
                Return dg.CanViewPatientIdentifier
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim dg = CType(GetDataGroupByName("PatientDemographics"), PatientInfoDataGroup)
            If dg IsNot Nothing Then
                dg.CanViewPatientIdentifier = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Registers a field with an empty value in the group named category. If no group matches, one
    ''' is created with catDesc as its description. An empty fieldName is ignored and creates no
    ''' group.
    ''' </summary>
    Public Sub AddElement(ByVal category As String,
                          ByVal catDesc As String,
                          ByVal fieldName As String,
                          ByVal lock As Boolean,
                          ByVal enabled As Boolean,
                          ByVal ccode As String,
                          ByVal caption As String,
                          ByVal answers As String,
                          ByVal elementName As String,
                          ByVal mandatory As Boolean,
                          ByVal pageID As Short,
                          ByVal sDataType As String)
        If fieldName.Length > 0 Then
            Dim dg = GetDataGroup(category, catDesc)
            If dg IsNot Nothing Then
                dg.Add(fieldName, String.Empty, lock, enabled, ccode, caption, answers, elementName, mandatory, pageID, sDataType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses xmlString and passes its document element to the XmlNode overload. Malformed XML is
    ''' reported in a critical message box and gives Nothing instead of an exception.
    ''' </summary>
    Public Function AddDataGroup(ByVal xmlString As String, ByVal embed As Boolean, ByVal desc As String) As SDataGroup
        Try
            Dim dom As New XmlDocument()
            dom.LoadXml(xmlString)
            If dom IsNot Nothing Then
                Return AddDataGroup(dom.DocumentElement, embed, desc)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a group from the node and appends it without checking for an existing group of the
    ''' same name, unlike the SDataGroup overload.
    ''' </summary>
    Public Function AddDataGroup(ByVal xNode As XmlNode, ByVal embed As Boolean, ByVal desc As String) As SDataGroup
        Dim dg As New SDataGroup(xNode, embed, desc)
        _gpList.Add(dg)
        Return dg
    End Function

    ''' <summary>
    ''' Adds the given group only if no group with the same name (ignoring case) exists. Otherwise
    ''' the existing group is returned and the argument is not stored.
    ''' </summary>
    Public Function AddDataGroup(ByVal dataGroup As SDataGroup) As SDataGroup
        Dim sDg As SDataGroup = GetDataGroupByName(dataGroup.GroupName)
        If sDg Is Nothing Then
            _gpList.Add(dataGroup)
            Return dataGroup
        Else
            Return sDg
        End If
    End Function

    ''' <summary>
    ''' Uses category as both name and description, so asking for an unknown category creates an
    ''' empty group of that name and then returns an empty string.
    ''' </summary>
    Public Function GetValue(ByVal category As String, ByVal fieldName As String) As String
        GetValue = String.Empty
        If fieldName.Length > 0 Then
            Dim dg = GetDataGroup(category, category)
            If dg IsNot Nothing Then
                Return dg.GetValue(fieldName)
            End If
        End If
    End Function

    ''' <summary>
    ''' An empty code returns Nothing without touching the groups. Otherwise the group is created if
    ''' missing, as in the other code-based lookups.
    ''' </summary>
    Public Function GetElementByCode(ByVal category As String, ByVal catDesc As String, ByVal code As String) As SDataElement
        If code.Length > 0 Then
            Dim dg = GetDataGroup(category, catDesc)
            If dg IsNot Nothing Then Return dg.GetElementByCode(code)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An element counts as complete when the value found by its code is non-empty. An empty code
    ''' gives False.
    ''' </summary>
    Public Function IsElementComplete(ByVal category As String, ByVal catDesc As String, ByVal code As String) As Boolean
        IsElementComplete = False
        If code.Length > 0 Then
            Dim dg = GetDataGroup(category, catDesc)
            If dg IsNot Nothing Then Return dg.GetValueByCode(code).Length > 0
        End If
    End Function

    ''' <summary>
    ''' The element is looked up before Mandatory is read, so a code with no element gives False.
    ''' </summary>
    Public Function IsMandatory(ByVal category As String, ByVal catDesc As String, ByVal code As String) As Boolean
        IsMandatory = False
        If code.Length > 0 Then
            Dim dg = GetDataGroup(category, catDesc)
            If dg IsNot Nothing AndAlso dg.GetElementByCode(code) IsNot Nothing Then Return dg.GetElementByCode(code).Mandatory
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive linear search over the registered tables. Returns Nothing when no table
    ''' matches.
    ''' </summary>
    Public Function GetDataTable(tableName As String) As STable
        For index = 0 To _tables.Count - 1
            If String.Compare(tableName, _tables(index).TableName, True) = 0 Then
                Return _tables(index)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' If a table with this name (ignoring case) is already registered, it is kept with its own
    ''' columns and page, and the new arguments are dropped. pageID is applied only to a newly
    ''' created table.
    ''' </summary>
    Public Sub AddTable(tableName As String, tableDesc As String, columns As List(Of SColumn), pageID As Integer)
        Dim _table As STable = GetDataTableByTableName(tableName)
        If _table Is Nothing Then
            _table = New STable(tableName, tableDesc, columns) With {
                .PageID = pageID
            }
            _tables.Add(_table)
        End If
    End Sub

    ''' <summary>
    ''' Empties every group and table, then removes them all. Only the two fixed groups are
    ''' recreated, so tables must be registered again with AddTable before parsing.
    ''' </summary>
    Public Sub Clear()
        For Each dg In _gpList
            dg.Clear()
        Next
        _gpList.Clear()
        Call AddPatientDemographicsGroup()
        Call AddFormPropertiesDataGroup()

        For Each sDT In _tables
            sDT.Clear()
        Next
        _tables.Clear()
    End Sub

    ''' <summary>
    ''' Empties each group's contents but keeps the groups in the list. The two fixed groups are
    ''' skipped unless their flag is set.
    ''' </summary>
    Public Sub Clean(Optional cleanPatientInfo As Boolean = False, Optional ByVal clearFormProperties As Boolean = False)
        For index = 0 To _gpList.Count - 1
            If _gpList(index).GroupName = "PatientDemographics" Then
                If cleanPatientInfo Then _gpList(index).Clean()
            ElseIf _gpList(index).GroupName = "FormProperties" Then
                If clearFormProperties Then _gpList(index).Clean()
            Else
                _gpList(index).Clean()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates the PatientDemographics group only when it is absent, so calling this again adds no
    ''' duplicate.
    ''' </summary>
    Private Sub AddPatientDemographicsGroup()
        Dim p As PatientInfoDataGroup = GetDataGroupByName("PatientDemographics")
        If p Is Nothing Then
            p = New PatientInfoDataGroup()
            _gpList.Add(p)
        End If
    End Sub

    Private Sub AddFormPropertiesDataGroup()
        Dim f As FormInfoDataGroup = GetDataGroupByName("FormProperties")
        If f Is Nothing Then
            f = New FormInfoDataGroup("")
            _gpList.Add(f)
        End If
    End Sub

    ''' <summary>
    ''' Writes a field through the group's Add with blank metadata and page 0. If the category has
    ''' no group, one is created first.
    ''' </summary>
    Public Sub Update(ByVal category As String, ByVal fieldName As String, ByVal value As String, ByVal lock As Boolean, ByVal enabled As Boolean)
        Dim dg = GetDataGroup(category, category)
        If dg IsNot Nothing Then
            dg.Add(fieldName, value, lock, enabled, "", "", "", "", False, 0, "")
        End If
    End Sub

    ''' <summary>
    ''' Like Update, creates the category's group first when it is missing, then sets the field's
    ''' value.
    ''' </summary>
    Public Sub SetValue(ByVal category As String, ByVal fieldName As String, ByVal value As String)
        Dim dg = GetDataGroup(category, category)
        If dg IsNot Nothing Then
            dg.SetValue(fieldName, value)
        End If
    End Sub

    ''' <summary>
    ''' Central find-or-create lookup behind the public accessors. A new group is appended to the
    ''' end of the list.
    ''' </summary>
    Private Function GetDataGroup(ByVal groupName As String, ByVal groupDesc As String) As SDataGroup
        Dim dg As SDataGroup = GetDataGroupByName(groupName)
        If dg Is Nothing Then
            dg = New SDataGroup(groupName, groupDesc)
            _gpList.Add(dg)
        End If
        Return dg
    End Function

    ''' <summary>
    ''' Returns the first group whose name matches ignoring case, or Nothing. Callers cast the
    ''' result to the group type they expect.
    ''' </summary>
    Public Function GetDataGroupByName(ByVal groupName As String)
        For index = 0 To _gpList.Count - 1
            If String.Compare(_gpList(index).GroupName, groupName, True) = 0 Then
                Return _gpList(index)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Clean runs with its default flags, so earlier field values are emptied while the patient and
    ''' form-property groups are kept for reloading below. A parse error is shown in a message box
    ''' and processing continues, so pidString and fidString are still loaded. Tables are not
    ''' cleared here. Each table found in formData replaces its own rows.
    ''' </summary>
    Public Sub ParseFormData(ByVal formData As String, ByVal pidString As String, ByVal fidString As String)
        Call Clean()

        If formData.Length > 0 Then
            Try
                Dim dom As New XmlDocument()
                dom.LoadXml(formData)
                If dom IsNot Nothing Then
                    ' Only element children of the root are categories. Text, comments and
                    ' processing instructions are skipped.
                    For Each xNode As XmlNode In dom.DocumentElement.ChildNodes
                        If TypeOf xNode Is XmlElement Then
                            ParseACategory(xNode)
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If

        ' Recreates the fixed group if it is missing, so LoadXML always has a target.
        Dim pinfo As PatientInfoDataGroup = CType(GetDataGroupByName("PatientDemographics"), PatientInfoDataGroup)
        If pinfo Is Nothing Then
            pinfo = New PatientInfoDataGroup()
            _gpList.Add(pinfo)
        End If
        pinfo.LoadXML(pidString)

        Dim dgp As FormInfoDataGroup = CType(GetDataGroupByName("FormProperties"), FormInfoDataGroup)
        If dgp Is Nothing Then
            dgp = New FormInfoDataGroup("")
            _gpList.Add(dgp)
        End If
        dgp.LoadXML(fidString)
    End Sub

    'xmlNode category: either dataTable or data group
    Private Sub ParseACategory(ByVal xNode As XmlNode)
        Dim category As String = xNode.Name
        ' SPID is the element ToXML writes with the secure patient id, so on reading it is not
        ' treated as a data group.
        If String.Compare(category, "SPID", True) = 0 Then Return
        ' A category whose first child element is named Row is a table. Every other category is a
        ' group of fields.
        If IsTableNode(xNode) Then
            ParseADataTable(xNode)
            Return
        End If

        ' Each child element becomes one field named after the element, with its inner text as the
        ' value. Any nested markup is flattened into that text.
        For Each dataNode As XmlNode In xNode.ChildNodes
            If Not TypeOf dataNode Is XmlElement Then Continue For
            Dim bLock As Boolean = False
            ' Only the first attribute named lock (in any case) is read. An absent or unrecognised
            ' value leaves the field unlocked.
            For Each att As Object In dataNode.Attributes
                If att.Name.ToLower = "lock" Then
                    ParseBoolean(att.Value.ToString(), bLock)
                    Exit For
                End If
            Next

            Update(category, dataNode.Name, dataNode.InnerText, bLock, True)
        Next
    End Sub

    ''' <summary>
    ''' Accepts true/yes and false/no in any case. For example, "YES" becomes "yes" and sets True.
    ''' Any other text leaves the variable as it was.
    ''' </summary>
    Private Sub ParseBoolean(ByVal strValue As String, ByRef variable As Boolean)
        strValue = strValue.ToLower()
        If strValue = "true" Or strValue = "yes" Then
            variable = True
        ElseIf strValue = "false" Or strValue = "no" Then
            variable = False
        End If
    End Sub

    'xml node can be either data group or data table
    Private Sub ParseADataTable(ByVal xNode As XmlNode)
        ' A table not registered through AddTable is skipped. A match is found ignoring case, and
        ' ParseData then gives the table the node's own name.
        Dim tableName As String = xNode.Name
        If tableName.Length > 0 Then
            Dim table As STable = GetDataTableByTableName(tableName)
            If table IsNot Nothing Then table.ParseData(xNode)
        End If
    End Sub

    ''' <summary>
    ''' Same case-insensitive lookup as GetDataTable, used internally by AddTable and
    ''' ParseADataTable.
    ''' </summary>
    Private Function GetDataTableByTableName(ByVal tableName As String)
        For index = 0 To _tables.Count - 1
            If String.Compare(_tables(index).TableName, tableName, True) = 0 Then
                Return _tables(index)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Only the first child element decides. An empty node gives False. Under XmlDocument's default
    ''' whitespace handling, indentation is not kept as a child node.
    ''' </summary>
    Private Function IsTableNode(ByVal xNode As XmlNode) As Boolean
        For Each node As XmlNode In xNode.ChildNodes
            If Not TypeOf node Is XmlElement Then Continue For
            If String.Compare(node.Name, "Row", True) = 0 Then Return True
            Exit For
        Next
    End Function


    ''' <summary>
    ''' Builds the whole form as indented XML without a declaration: the processing instruction,
    ''' then the root with an optional FormType attribute, SPID when outputPID is True, the embedded
    ''' groups in list order and every table. Any error is shown in a message box and yields an
    ''' empty string.
    ''' </summary>
    Public Function ToXML(Optional ByVal outputPID As Boolean = False) As String
        Try
            Dim sb As New Text.StringBuilder
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.OmitXmlDeclaration = True
            settings.Indent = True
            settings.NewLineOnAttributes = False

            Using writer As XmlWriter = XmlWriter.Create(sb, settings)
                writer.WriteStartDocument()
                Dim strPI As String = "doctype=""form data"" version=""1.1.0"""
                writer.WriteProcessingInstruction("LanleTo", strPI)
                writer.WriteStartElement("root")
                If FormTypeName.Length > 0 Then writer.WriteAttributeString("FormType", FormTypeName)

                If outputPID Then
                    Dim dg As PatientInfoDataGroup = CType(GetDataGroupByName("PatientDemographics"), PatientInfoDataGroup)
                    If dg IsNot Nothing Then
                        ' write securePID
                        writer.WriteStartElement("SPID")
                        writer.WriteString(dg.SecurePID())
                        writer.WriteEndElement()
                    End If
                End If

                For index = 0 To _gpList.Count - 1
                    ' A group whose Embed is False stays in memory but is left out of the output.
                    If _gpList(index).Embed Then _gpList(index).WriteData(writer)
                Next

                For Each tb In _tables
                    tb.WriteData(writer)
                Next

                writer.WriteEndElement()
                writer.WriteEndDocument()

                ' The builder is read only after the Using block ends, once everything written has
                ' been flushed into it.
                writer.Flush()
                writer.Close()
            End Using

            Return sb.ToString()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return String.Empty
        End Try
    End Function

End Class
