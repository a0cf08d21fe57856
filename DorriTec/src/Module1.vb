' Holds process-wide values (the connection string and the logged-in user's session details) that
' other forms read. It also exports a DataGridView to a UTF-8 CSV file. The export writes one
' header line from the visible columns, then one line per grid row using the same visible columns,
' quoting every field.
Imports System.IO

Module Module1

    ''' <summary>
    ''' Empty until set elsewhere. Every SqlConnection in these forms is built from this value.
    ''' </summary>
    Public g_ConnectionString As String = ""
    Public g_UserID As Integer
    Public g_HomeInstitutionAbbrev As String = ""
    Public g_HomeInstitutionID As Integer
    Public g_PatientAccessLevel As Int16
    Public Sub DataGridViewToCSV(dgv As DataGridView, fileName As String)
        ' False overwrites any existing file instead of appending to it.
        Using sw As New StreamWriter(fileName, False, System.Text.Encoding.UTF8)
            'Column names
            Dim strHeaders As String = ""
            For i As Integer = 0 To dgv.Columns.Count - 1
                If dgv.Columns(i).Visible Then
                    Dim stringValue As String = QuoteValue(dgv.Columns(i).HeaderText)
                    strHeaders &= stringValue
                    ' The comma check uses the grid's last column, not its last visible one. If
                    ' that column is hidden, a trailing comma is left, and TrimEnd below strips
                    ' it.
                    If i < dgv.Columns.Count - 1 Then
                        strHeaders &= ","
                    End If
                End If
            Next
            sw.WriteLine(strHeaders.TrimEnd(","c))

            'values
            For j As Integer = 0 To dgv.RowCount - 1
                Dim strValues As String = ""
                For i As Integer = 0 To dgv.Columns.Count - 1
                    If dgv.Columns(i).Visible Then
                        ' Dates are formatted by CStr in the current culture and wrapped in quotes
                        ' directly, without going through QuoteValue.
                        If TypeOf dgv.Rows(j).Cells(i).Value Is Date Then
                            strValues = strValues & """" & CStr(CDate(dgv.Rows(j).Cells(i).Value)) & """"
                        Else
                            strValues &= QuoteValue(Convert.ToString(dgv.Rows(j).Cells(i).Value))
                        End If
                        If i < dgv.Columns.Count - 1 Then
                            strValues &= ","
                        End If
                    End If
                Next
                sw.WriteLine(strValues.TrimEnd(","c))
            Next
            sw.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Doubles any embedded quote and wraps the result, so a"b becomes "a""b".
    ''' </summary>
    Private Function QuoteValue(value As String) As String
        ' always quote values in case they contain commas
        Return String.Concat("""", value.Replace("""", """"""), """")
    End Function
End Module
