' SColumn holds one column of a table layout, built either from a name, caption and code, or from
' an XML Column element. Parse reads the attributes into position, width, name, code and caption.
' It turns a Header child into an SParagraph whose text becomes the caption, and turns each other
' recognised child element into a PageElement added to Elements. The raw XML text is kept
' separately, and WriteXML replays that text, so output reflects the last XML given to the column
' rather than later property edits. BaseFont, Styles and TableName should be set before parsing,
' because the header and every child element are created with them.
Imports System.Drawing
Imports System.Xml

Public Class SColumn
    ''' <summary>
    ''' Holds the XML text last given to the column; while it is empty, WriteXML writes nothing.
    ''' </summary>
    Dim _xmlString As String
    Dim _elements As New List(Of PageElement)
    Property IsRowIndex As Boolean
    Property Enabled As Boolean
    Property [ReadOnly] As Boolean
    Property TableName As String
    Property ColumnName As String
    Property Caption As String
    Property CCode As String
    Property SLeft As Integer
    Property Visible As Boolean
    ReadOnly Property Elements As List(Of PageElement)
        Get
            Return _elements
        End Get
    End Property

    Public Sub New(ByVal columnName As String, caption As String, code As String)
        Me.ColumnName = columnName
        Me.Caption = caption
        Me.CCode = code
        _xmlString = String.Empty
    End Sub
    ''' <summary>
    ''' With only a name, the caption defaults to the name itself.
    ''' </summary>
    Public Sub New(ByVal columnName As String)
        Me.ColumnName = columnName
        Me.Caption = columnName
        Me.CCode = String.Empty
        _xmlString = String.Empty
    End Sub

    Public Sub New(ByVal baseFont As Font, ByVal styles As Styles, tableName As String, ByVal xNode As XmlNode)
        Me.BaseFont = baseFont
        Me.Styles = styles
        Me.TableName = tableName
        ' The node's outer XML is kept so WriteXML can later reproduce it as given.
        _xmlString = xNode.OuterXml
        Parse(xNode)
    End Sub

    Public Sub New(ByVal baseFont As Font, ByVal styles As Styles, tableName As String, ByVal elementXmlString As String)
        Me.BaseFont = baseFont
        Me.Styles = styles
        Me.TableName = tableName
        ' An empty fragment skips parsing entirely and leaves the stored XML empty.
        If elementXmlString.Length > 0 Then
            ' Wrapping the fragment in a Column element named NewColumn makes its elements the
            ' column's children; assigning XML then parses it and stores the wrapped text.
            XML = "<Column Name=""NewColumn"" >" + elementXmlString + "</Column>"
        End If
    End Sub

    Dim _Header As SParagraph
    Property Header As SParagraph
        Get
            Return _Header
        End Get
        Set(value As SParagraph)
            _Header = value
        End Set
    End Property

    Dim _Styles As Styles
    Property Styles As Styles
        Get
            Return _Styles
        End Get
        Set(value As Styles)
            _Styles = value
        End Set
    End Property

    Dim _BaseFont As Font
    Property BaseFont As Font
        Get
            Return _BaseFont
        End Get
        Set(value As Font)
            _BaseFont = value
        End Set
    End Property

    Property SWidth As Integer

    Property XML As String
        Set(value As String)
            ' An empty value skips parsing and leaves the parsed state as it was, but still
            ' replaces the stored text below.
            If value.Length > 0 Then
                Try
                    Dim XD As New XmlDocument()
                    XD.LoadXml(value)
                    ' If LoadXml throws, the exception is rethrown before the stored text is
                    ' replaced, so the old XML survives a bad value.
                    Clear()
                    Parse(XD.DocumentElement)
                Catch e As Exception
                    Throw
                End Try
            End If
            _xmlString = value
        End Set
        Get
            Return _xmlString
        End Get
    End Property

    ''' <summary>
    ''' clear the column
    ''' </summary>
    Public Sub Clear()
        Me.IsRowIndex = False
        Me.ColumnName = String.Empty
        Me.Caption = String.Empty
        Me.CCode = String.Empty
        Me.SLeft = 0
        Me.SWidth = 0
        Me.Visible = True
        _elements.Clear()
        ' The header is dropped here and rebuilt by Parse.
        If Not IsNothing(Me.Header) Then
            Me.Header = Nothing
        End If
    End Sub
    ''' <summary>
    ''' translate the XML into the column
    ''' </summary>
    ''' <param name="xNode">xNode</param>
    Public Sub Parse(ByVal xNode As XmlNode)
        Clear()
        ' A header is created on every parse, even when the node has no Header child.
        Me.Header = New SParagraph(BaseFont, Me.Styles, Me.TableName)
        For Each xAttr As XmlAttribute In xNode.Attributes
            ' Attribute names are matched case-insensitively and unknown ones are ignored; when
            ' both name and id appear, the later one in document order wins.
            Select Case xAttr.Name.ToLower
                Case "left"
                    ParseInteger(xAttr.Value, Me.SLeft)
                Case "width"
                    ParseInteger(xAttr.Value, Me.SWidth)
                Case "name", "id"
                    Me.ColumnName = xAttr.Value
                Case "ccode", "code"
                    Me.CCode = xAttr.Value
                Case "desc"
                    Me.Caption = xAttr.Value
            End Select
        Next
        For Each xChildNode As XmlNode In xNode.ChildNodes

            ' Only element children are read; text and comment nodes under the column are skipped.
            If xChildNode.NodeType = XmlNodeType.Element Then
                If String.Compare(xChildNode.Name, "Header", True) = 0 Then
                    Me.Header.Parse(xChildNode)
                    ' Header text overrides the desc attribute, for example desc="Qty" with a
                    ' Header reading Quantity gives the caption Quantity.
                    Me.Caption = Me.Header.ToString()
                Else
                    AddElementFromXMLNode(xChildNode)
                End If
            End If
        Next
        ' Falls back to the column name when neither desc nor a header supplied a caption.
        If Me.Caption.Length = 0 Then
            Me.Caption = Me.ColumnName
        End If
    End Sub
    Private Sub AddElementFromXMLNode(node As XmlNode)
        Dim pEle As PageElement
        ' Names are compared in lower case; rowindex and labelfield both build an SLabelField, but
        ' only rowindex sets IsRowIndex, and unrecognised names are dropped without being added.
        Select Case node.Name.ToLower
            Case "rowindex"
                pEle = New SLabelField(_BaseFont, Me.Styles, Me.TableName)
            Case "checkbox"
                pEle = New SCheckBox(_BaseFont, Me.Styles, Me.TableName)
            Case "combobox"
                pEle = New SComboBox(_BaseFont, Me.Styles, Me.TableName)
            Case "datebox"
                pEle = New SDateBox(_BaseFont, Me.Styles, Me.TableName)
            Case "datetimebox"
                pEle = New SDatetimeBox(_BaseFont, Me.Styles, Me.TableName)
            Case "image"
                pEle = New SImage(_BaseFont, Me.Styles, Me.TableName)
            Case "label", "paragraph"
                pEle = New SParagraph(_BaseFont, Me.Styles, Me.TableName)
            Case "labelfield"
                pEle = New SLabelField(_BaseFont, _Styles, TableName)
            Case "linklabel"
                pEle = New SLinkLabel(_BaseFont, _Styles, TableName)
            Case "numericbox"
                pEle = New SNumericBox(_BaseFont, _Styles, TableName)
            Case "promptedtextbox"
                pEle = New SPromptedTextBox(_BaseFont, _Styles, TableName)
            Case "singlechoice", "singleanswer"
                pEle = New SingleChoice(_BaseFont, _Styles, TableName)
            Case "textbox"
                pEle = New STextBox(_BaseFont, _Styles, TableName)
            Case "timebox"
                pEle = New STimeBox(_BaseFont, _Styles, TableName)
            Case Else
                Return
        End Select
        ' Each element parses its own node before it joins the list, so Elements keeps document
        ' order.
        pEle.Parse(node)
        If node.Name.ToLower = "rowindex" Then
            Me.IsRowIndex = True
        End If
        _elements.Add(pEle)
    End Sub

    Public Sub WriteXML(writer As XmlWriter)
        ' The stored text is parsed again rather than rebuilt from the properties, and any load
        ' error is rethrown to the caller.
        If _xmlString.Length > 0 Then
            Try
                Dim XD As New XmlDocument()
                XD.LoadXml(_xmlString)
                CopyXML(XD.DocumentElement, writer)

            Catch e As Exception
                Throw
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Recursively copies element names, attributes and text nodes only, so other node types such
    ''' as comments or CDATA sections are not written.
    ''' </summary>
    Private Sub CopyXML(xNode As XmlNode, writer As XmlWriter)
        writer.WriteStartElement(xNode.Name)
        For Each xAttr As XmlAttribute In xNode.Attributes
            writer.WriteAttributeString(xAttr.Name, xAttr.Value)
        Next
        For Each xChildNode As XmlNode In xNode.ChildNodes
            If xChildNode.NodeType = XmlNodeType.Element Then
                CopyXML(xChildNode, writer)
            ElseIf xChildNode.NodeType = XmlNodeType.Text Then
                writer.WriteString(xChildNode.InnerText)
            End If
        Next
        writer.WriteEndElement()
    End Sub

End Class
