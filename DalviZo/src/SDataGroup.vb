''' <summary>
''' Holds a named, ordered list of SDataElement name/value pairs and moves it between XML, a
''' DataTable and callers. Elements come in through the XML-node constructor, Add, Fill, SetValue or
''' AppendElements. They go out through the lookup methods, WriteData (into a caller's writer) or
''' ToXML (a standalone fragment). Lookups scan the list in order and take the first match, so a
''' later element with a duplicate name can't be reached by name. Clean empties values but keeps the
''' elements, which is how LoadXML reloads values into an existing layout.
''' </summary>
Public Class SDataGroup
    ''' <summary>
    ''' Friend access lets code in the same assembly reach this list directly, and Elements returns
    ''' this same instance, so a change made through either one affects the group.
    ''' </summary>
    Friend _elements As New List(Of SDataElement)
    ''' <summary>
    ''' Starts True. Only the XML-node constructor and the Embed property change it, and nothing in
    ''' this class reads it.
    ''' </summary>
    Private _Embed As Boolean = True
    Private _GroupName As String
    Private _GroupDesc As String

    ''' <summary>
    ''' Uses the name as the description too, so New("Patient") sets both GroupName and GroupDesc to
    ''' "Patient".
    ''' </summary>
    Public Sub New(groupName As String)
        Me.New(groupName, groupName)
    End Sub

    Public Sub New(groupName As String, groupDesc As String)
        Me.GroupName = groupName
        Me.GroupDesc = groupDesc
    End Sub

    ''' <summary>
    ''' Builds the group from the element children of an XML node and skips text, comment and other
    ''' non-element children. Each element's Name and ElementName start as the child's tag, its
    ''' Value is the child's inner text, and its Category is the node's own tag.
    ''' </summary>
    Public Sub New(xNode As Xml.XmlNode, embed As Boolean, desc As String)
        GroupName = xNode.Name
        GroupDesc = desc
        Me.Embed = embed

        For Each node As Xml.XmlNode In xNode.ChildNodes
            If node.NodeType = Xml.XmlNodeType.Element Then
                Dim name As String = node.Name
                Dim ele As New SDataElement With {.Category = GroupName, .Name = name, .ElementName = name, .Value = node.InnerText}
                For Each item As Xml.XmlAttribute In node.Attributes
                    ' Attribute names are matched ignoring case. Both "code" and "ccode" fill
                    ' CCode, and "elementname" replaces the tag-derived ElementName while Name
                    ' stays the tag. Other attributes are ignored.
                    Select Case item.Name.ToLower
                        Case "code", "ccode"
                            ele.CCode = item.Value
                        Case "caption"
                            ele.Caption = item.Value
                        Case "elementname"
                            ele.ElementName = item.Value
                    End Select
                Next
                ' Nothing checks for duplicates here, so two children with the same tag both
                ' become elements.
                _elements.Add(ele)
            End If
        Next
    End Sub

    Public Property Embed() As Boolean
        Get
            Return _Embed
        End Get
        Set(ByVal Value As Boolean)
            _Embed = Value
        End Set
    End Property

    Public Property GroupName() As String
        Get
            Return _GroupName
        End Get
        Set(ByVal Value As String)
            _GroupName = Value
        End Set
    End Property

    Public Property GroupDesc() As String
        Get
            Return _GroupDesc
        End Get
        Set(ByVal Value As String)
            _GroupDesc = Value
        End Set
    End Property

    Public ReadOnly Property Elements() As List(Of SDataElement)
        Get
            Return _elements
        End Get
    End Property


    ''' <summary>
    ''' Updates a matching element or appends a new one, and does nothing when the name is empty.
    ''' The name match ignores case, so Add("city", ...) finds an element named "City".
    ''' </summary>
    Public Sub Add(name As String, value As String, lock As Boolean, enabled As Boolean, ccode As String, caption As String,
                   answers As String, elementName As String, mandatory As Boolean, pageid As Short, sDataType As String)
        If name.Length > 0 Then
            For i As Integer = 0 To _elements.Count - 1 Step 1
                If String.Compare(name, _elements(i).Name, True) = 0 Then
                    ' On a match, only Value, Lock and Enabled are overwritten. CCode and Caption
                    ' are filled only while still empty, and answers, elementName, mandatory,
                    ' pageid and sDataType are dropped.
                    _elements(i).Value = value
                    _elements(i).Lock = lock
                    _elements(i).Enabled = enabled
                    If _elements(i).CCode.Length = 0 Then
                        _elements(i).CCode = ccode
                    End If
                    If _elements(i).Caption.Length = 0 Then
                        _elements(i).Caption = caption
                    End If
                    Exit Sub
                End If
            Next
            ' New elements take this group's name as their category.
            _elements.Add(New SDataElement(GroupName, name, value, lock, ccode, caption, answers, elementName, mandatory, pageid, sDataType) With {.Enabled = enabled})
        End If
    End Sub

    ''' <summary>
    ''' Loads only the first row of a DataTable, mapping each column to the element of the same name
    ''' and creating that element if it is missing. Values are emptied first, so with zero rows
    ''' every existing element ends with an empty value, and new columns are added without a value
    ''' being set.
    ''' </summary>
    Public Sub Fill(dt As DataTable)
        If _elements Is Nothing Then
            _elements = New List(Of SDataElement)()
        Else
            Clean()
        End If
        For index = 0 To dt.Columns.Count - 1 Step 1
            ' Matching goes through GetElementByName, which compares with =, not the ignore-case
            ' String.Compare that Add and GetValue use.
            Dim ele As SDataElement = GetElementByName(dt.Columns(index).ColumnName)
            If ele Is Nothing Then
                ele = New SDataElement() With {.Category = GroupName, .Name = dt.Columns(index).ColumnName}
                If dt.Rows.Count > 0 Then ele.Value = dt.Rows(0)(index).ToString
                _elements.Add(ele)
            Else
                If dt.Rows.Count > 0 Then ele.Value = dt.Rows(0)(index).ToString()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties every value before merging, so elements absent from the new XML keep their names but
    ''' end up empty instead of holding old values.
    ''' </summary>
    Public Sub LoadXML(xmlString As String)
        Clean()
        AppendElements(xmlString)
    End Sub

    ''' <summary>
    ''' Returns the value of the first element whose name matches ignoring case. Returns an empty
    ''' string when nothing matches or fieldName is empty.
    ''' </summary>
    Public Overridable Function GetValue(fieldName As String) As String
        GetValue = String.Empty
        If fieldName.Length > 0 Then
            For i = 0 To _elements.Count - 1 Step 1
                If String.Compare(fieldName, _elements(i).Name, True) = 0 Then
                    GetValue = _elements(i).Value
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns True when the group changed, either because an element was appended or because an
    ''' existing value differed. For example, SetValue("Age", "5") returns False when Age already
    ''' holds "5". Appended elements get no Category.
    ''' </summary>
    Public Function SetValue(fieldName As String, value As String) As Boolean
        Dim result As SDataElement = GetElementByName(fieldName)
        If result Is Nothing Then
            result = New SDataElement With {.Name = fieldName, .Value = value}
            _elements.Add(result)
            Return True
        End If
        If result.Value <> value Then
            result.Value = value
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Compares CCode exactly, unlike GetValueByCode, which ignores case. Returns Nothing for an
    ''' empty code or when nothing matches.
    ''' </summary>
    Public Function GetElementByCode(code As String) As SDataElement
        If code.Length > 0 Then
            For i = 0 To _elements.Count - 1 Step 1
                If _elements(i).CCode = code Then
                    Return _elements(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function GetElementByName(name As String) As SDataElement
        If name.Length > 0 Then
            For i = 0 To _elements.Count - 1 Step 1
                If _elements(i).Name = name Then
                    Return _elements(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function GetValueByCode(code As String) As String
        GetValueByCode = String.Empty
        If code.Length > 0 Then
            For i = 0 To _elements.Count - 1 Step 1
                If String.Compare(code, _elements(i).CCode, True) = 0 Then
                    GetValueByCode = _elements(i).Value
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Removes the elements themselves, whereas Clean keeps them and only empties their values.
    ''' </summary>
    Public Sub Clear()
        Me._elements.Clear()
    End Sub

    Public Sub Clean()
        For Each element In _elements
            element.Value = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' Writes only elements that have both a name and a non-empty value, and adds Lock="True" to
    ''' locked ones. With a GroupName the elements are wrapped in an element of that name; without
    ''' one they go straight into the writer's current element. An empty list writes nothing.
    ''' </summary>
    Public Sub WriteData(writer As Xml.XmlWriter)
        If _elements.Count > 0 Then
            If GroupName.Length > 0 Then
                writer.WriteStartElement(GroupName)
                For Each element In _elements
                    If element.Name.Length > 0 AndAlso element.Value.Length > 0 Then
                        writer.WriteStartElement(element.Name)
                        If element.Lock = True Then
                            writer.WriteStartAttribute("Lock")
                            writer.WriteString("True")
                            writer.WriteEndAttribute()
                        End If
                        writer.WriteString(element.Value)
                        writer.WriteEndElement()
                    End If
                Next
                writer.WriteEndElement()
            Else
                For Each element In _elements
                    If element.Name.Length > 0 AndAlso element.Value.Length > 0 Then
                        writer.WriteStartElement(element.Name)
                        If element.Lock = True Then
                            writer.WriteStartAttribute("Lock")
                            writer.WriteString("True")
                            writer.WriteEndAttribute()
                        End If
                        writer.WriteString(element.Value)
                        writer.WriteEndElement()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Produces a fragment with no XML declaration. Every element, including those with empty
    ''' values, is placed under a root named after GroupName. Unlike WriteData, it does not write
    ''' Lock.
    ''' </summary>
    Public Function ToXML() As String
        ToXML = String.Empty
        If _elements IsNot Nothing Then
            Dim builder As New System.Text.StringBuilder
            Dim setting As New Xml.XmlWriterSettings With {.OmitXmlDeclaration = True, .Indent = False, .NewLineOnAttributes = False}
            Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(builder, setting)
                writer.WriteStartDocument()
                writer.WriteStartElement(GroupName)
                For Each element In _elements
                    writer.WriteStartElement(element.Name)
                    writer.WriteString(element.Value)
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
                writer.WriteEndDocument()
                ' The builder is read only after the flush and close, so the writer's buffered
                ' output is already in it.
                writer.Flush()
                writer.Close()
                ToXML = builder.ToString
            End Using
        End If
    End Function

    ''' <summary>
    ''' Merges the root's child elements into the list by name: existing elements get new values and
    ''' the rest are appended. The root's own name is not checked, and an empty string does nothing.
    ''' Parse errors are caught and shown in a message box instead of being thrown, so the caller
    ''' gets no failure signal.
    ''' </summary>
    Public Sub AppendElements(xmlString As String)
        Try
            If xmlString.Length > 0 Then
                Dim xmlLoader As New Xml.XmlDocument
                xmlLoader.LoadXml(xmlString)
                If xmlLoader IsNot Nothing Then
                    For Each node As Xml.XmlNode In xmlLoader.DocumentElement.ChildNodes
                        If node.NodeType = Xml.XmlNodeType.Element Then
                            Dim result As SDataElement = GetElementByName(node.Name)
                            If result Is Nothing Then
                                result = New SDataElement With {.Name = node.Name, .Value = node.InnerText}
                                _elements.Add(result)
                            Else
                                result.Value = node.InnerText
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the same fragment as ToXML.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ToXML()
    End Function
End Class
