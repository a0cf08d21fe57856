' Loads and saves one case's properties, which are kept as a single XML string per case and read
' and written through two stored procedures. Open records the case ID, resets ExcludeReason, reads
' the CaseProperties column and hands any text longer than one character to ParseProperties.
' Update turns ExcludeReason back into a StudyProperties XML fragment and writes it. Update does
' nothing until CaseID is positive, so Open, or setting CaseID, must come first.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml

Public Class StudyPropertiesDataSet
    Public Property ExcludeReason As String
    Public Property CaseID As Integer

    Public Sub Open(caseID As Integer)
        ' Stored before the query so that Update targets this case even when no row comes back.
        Me.CaseID = caseID

        ' Resets the value so that a case with no properties, or with XML that cannot be parsed,
        ' does not keep the previous case's ExcludeReason.
        Clear()

        Using cn As SqlConnection = New SqlConnection(g_ConnectionString)
            Dim cmd As New SqlCommand("cssp_GetCaseProperties", cn)
            cmd.CommandType = CommandType.StoredProcedure
            Using cmd
                cmd.Parameters.Add(New SqlParameter("@CaseID", caseID))

                cn.Open()
                Dim reader As SqlDataReader = cmd.ExecuteReader()
                Dim properties As String = ""
                If reader.Read() Then
                    properties = reader.Item("CaseProperties").ToString()
                End If
                reader.Close()
                cn.Close()

                ' Parsing is skipped when no row is read, because properties stays empty.
                If properties.Length > 1 Then
                    ParseProperties(properties)
                End If
            End Using
        End Using
    End Sub

    Private Sub Clear()
        ExcludeReason = ""
    End Sub

    Private Sub ParseProperties(strProperties As String)
        ' Any parse error is caught and ignored, so the method can only leave ExcludeReason
        ' cleared, unchanged or set from the XML.
        Try
            If strProperties.Length > 0 Then
                Dim xmlDoc As XmlDocument = New XmlDocument
                xmlDoc.LoadXml(strProperties)
                If xmlDoc IsNot Nothing Then
                    If xmlDoc.DocumentElement.HasChildNodes() Then
                        For Each objNode As XmlNode In xmlDoc.DocumentElement.ChildNodes
                            If TypeOf objNode Is XmlElement Then
                                Dim nodeName As String = objNode.Name
                                Dim nodeValue As String = objNode.InnerText
                                ' Element names are compared without regard to case. Unknown
                                ' elements are ignored, and if ExcludeReason appears more than
                                ' once, the last one's text wins.
                                Select Case nodeName.ToLower()
                                    Case "excludereason"
                                        Me.ExcludeReason = nodeValue
                                End Select
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Yields, for example,
    ''' &lt;StudyProperties&gt;&lt;ExcludeReason&gt;text&lt;/ExcludeReason&gt;&lt;/StudyProperties&gt;
    ''' with no declaration or whitespace, which is the shape ParseProperties reads back.
    ''' </summary>
    Private Function BuildPropertiesString() As String
        Dim propertiesString As New StringBuilder
        Dim xmlWriterSetting As New XmlWriterSettings With {
             .OmitXmlDeclaration = True,
             .Indent = False,
             .NewLineOnAttributes = False
        }
        Using xmlWriter As XmlWriter = XmlWriter.Create(propertiesString, xmlWriterSetting)
            xmlWriter.WriteStartDocument()
            xmlWriter.WriteStartElement("StudyProperties")
            xmlWriter.WriteStartElement("ExcludeReason")
            xmlWriter.WriteValue(Me.ExcludeReason)
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()
            xmlWriter.Flush()
            xmlWriter.Close()
        End Using
        Return propertiesString.ToString()
    End Function

    Public Sub Update()

        ' A CaseID of zero means no case was opened, so nothing is written.
        If CaseID > 0 Then
            Using cn As SqlConnection = New SqlConnection(g_ConnectionString)
                Dim cmd As New SqlCommand("cssp_UpdateCaseProperties", cn)
                cmd.CommandType = CommandType.StoredProcedure
                Using cmd
                    cmd.Parameters.Add(New SqlParameter("@CaseID", CaseID))
                    cmd.Parameters.Add(New SqlParameter("@CaseProperties", BuildPropertiesString()))

                    cn.Open()
                    cmd.ExecuteNonQuery()
                    cn.Close()
                End Using
            End Using
        End If
    End Sub

End Class
