' Serializes a DataSet into a compact XML string with no declaration and no indentation. A csps
' processing instruction comes first, then a csps:root element whose namespace is built from the
' form type. The root carries a formtype attribute plus optional guid and form-url attributes.
' Each table becomes an element named after it, holding one row element per non-deleted row that
' has at least one non-empty value. Each such row holds one element per non-empty column value.
Imports System.Text
Imports System.Xml

Public Class sfmlBuilder
    Public Shared Function BuildSfml(ByVal dataSource As DataSet, formType As String, ByVal guid As String, ByVal formurl As String, ByVal withGuid As Boolean) As String
        Dim resultString As New StringBuilder()
        Dim settings As New XmlWriterSettings()
        settings.OmitXmlDeclaration = True
        settings.Indent = False
        settings.NewLineOnAttributes = False
        Using writer As XmlWriter = XmlWriter.Create(resultString, settings)
            writer.WriteStartDocument()
            Dim doctypeString As String = "doctype=""dataset"" version=""1.0.0"""
            writer.WriteProcessingInstruction("csps", doctypeString)
            Dim xAttr As String
            ' The namespace is the tempuri.org template with the form type and .xsd appended, and
            ' the root below binds the csps prefix to it.
            xAttr = String.Format("http://tempuri.org/{0}.xsd", formType)

            writer.WriteStartElement("csps", "root", xAttr)

            writer.WriteStartAttribute("formtype")
            writer.WriteString(formType)

            ' With withGuid set, an empty guid argument is replaced by a freshly generated one, so
            ' the attribute is never left empty; guid must not be Nothing because its Length is
            ' read.
            If (withGuid = True) Then
                writer.WriteStartAttribute("guid")
                If (guid.Length = 0) Then
                    writer.WriteString(System.Guid.NewGuid.ToString())
                Else
                    writer.WriteString(guid)
                End If
            End If

            ' formurl is read regardless of withGuid, so it must not be Nothing; an empty value
            ' leaves the attribute out.
            If formurl.Length > 0 Then
                writer.WriteStartAttribute("form-url")
                writer.WriteString(formurl)
            End If

            ' Starting a new attribute closes the previous one, so this single end call closes
            ' whichever attribute was opened last.
            writer.WriteEndAttribute()


            ' A table is written even when none of its rows qualify, giving an empty element named
            ' after the table.
            For Each tbl As DataTable In dataSource.Tables
                writer.WriteStartElement(tbl.TableName)
                For idx = 0 To tbl.Rows.Count - 1
                    Dim dRow As DataRow = tbl.Rows(idx)
                    ' Deleted rows are skipped because reading their current values throws.
                    If dRow.RowState <> DataRowState.Deleted Then
                        Dim isRowNullOrEmpty = True
                        ' assume the row is empty 
                        ' check that row at least contain some values
                        For iCol As Integer = 0 To tbl.Columns.Count - 1
                            If IsDBNull(dRow(iCol)) = False Then
                                If dRow(iCol).ToString().Length > 0 Then
                                    isRowNullOrEmpty = False
                                End If
                            End If
                        Next

                        ' Example: a row holding only DBNull and an empty string produces no
                        ' element at all, while a row whose second column holds "x" yields a row
                        ' element containing just that column's element.
                        If (isRowNullOrEmpty = False) Then
                            writer.WriteStartElement("row")
                            For iCol As Integer = 0 To tbl.Columns.Count - 1
                                If IsDBNull(dRow(iCol)) = False Then
                                    If dRow(iCol).ToString().Length > 0 Then
                                        writer.WriteStartElement(tbl.Columns(iCol).ColumnName)
                                        If (dRow(iCol) Is Nothing) Then
                                            writer.WriteValue(String.Empty)
                                        ElseIf IsDBNull(dRow(iCol)) Then
                                            writer.WriteValue(String.Empty)
                                        Else
                                            ' WriteValue formats typed values with XML
                                            ' conventions, so dates and numbers come out in XML
                                            ' form rather than the current culture's format.
                                            writer.WriteValue(dRow(iCol))
                                        End If

                                        writer.WriteEndElement()
                                    End If
                                End If
                            Next
                            writer.WriteEndElement()
                        End If
                    End If
                Next
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
            writer.WriteEndDocument()

            writer.Flush()
            writer.Close()
        End Using

        ' The builder holds the complete text only after the writer has been flushed and closed
        ' above.
        Return resultString.ToString
    End Function
End Class
