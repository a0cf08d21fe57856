Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Dialog that adds or edits a report: its name, description, type, script (the SQL text, or the
''' stored procedure's name) and categories. ReportID -1 makes a new report. OK saves the report and
''' its categories and closes the dialog with OK.
''' </summary>
Public Class ReportEditor
    Public Property ReportID As Integer = -1

    ''' <summary>The report's attributes XML; only its Script is edited here, the rest is kept.</summary>
    Private ReadOnly _details As New SQLReportDetailsDataSet

    Private Sub ReportEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboType.Items.AddRange(New Object() {ScriptTextBox.ReportTypes.SQL, ScriptTextBox.ReportTypes.StoredProcedure})
        cboType.SelectedIndex = 0
        If ReportID > 0 Then
            Text = "Edit Report"
            LoadReport()
        End If
        lstCategories.Open(ReportID)
    End Sub

    Private Sub LoadReport()
        Dim conn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("rptsp_GetAReport", conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@reportID", ReportID))
            conn.Open()
            Using reader = cmd.ExecuteReader()
                If reader.Read Then
                    txtName.Text = reader("reportName").ToString()
                    txtDescription.Text = reader("reportDesc").ToString()
                    cboType.SelectedItem = CType(reader("reportTypeID"), ScriptTextBox.ReportTypes)
                    Dim attributes = reader("attributes").ToString()
                    If attributes.Length > 0 Then _details.ReadXml(New StringReader(attributes), XmlReadMode.IgnoreSchema)
                End If
            End Using
            If _details.ReportItem.Rows.Count > 0 Then
                txtScript.Text = DirectCast(_details.ReportItem.Rows(0), SQLReportDetailsDataSet.ReportItemRow).Script
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If _details.ReportItem.Rows.Count = 0 Then
            ' A new report is titled with its name: Title, Subtitle, ..., Script, AutoFormat, AutoFilter.
            _details.ReportItem.Rows.Add(txtName.Text, "", Nothing, Nothing, Nothing, "", 0, False)
        End If
        DirectCast(_details.ReportItem.Rows(0), SQLReportDetailsDataSet.ReportItemRow).Script = txtScript.Text

        Dim conn As New SqlConnection(g_ConnectionString)
        Try
            ' Adds the report when @reportID is -1, else updates it; returns the report's ID.
            Dim cmd As New SqlCommand("rptsp_SaveReport", conn)
            cmd.CommandType = CommandType.StoredProcedure
            With cmd.Parameters
                .Add(New SqlParameter("@reportID", ReportID))
                .Add(New SqlParameter("@reportName", txtName.Text))
                .Add(New SqlParameter("@reportDesc", txtDescription.Text))
                .Add(New SqlParameter("@reportTypeID", CInt(cboType.SelectedItem)))
                .Add(New SqlParameter("@attributes", _details.GetXml()))
            End With
            conn.Open()
            ReportID = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try

        lstCategories.UpdateCategories(ReportID)
        DialogResult = DialogResult.OK
    End Sub
End Class
