Imports System.Data.SqlClient

''' <summary>
''' Dialog that picks one hospital for a stored-procedure report, or all of them. SelectedHospital is
''' the hospital's abbreviation, or "" for all hospitals.
''' </summary>
Public Class SingleHospitalPickerDialog
    Public Property SelectedHospital As String = ""

    Private Sub SingleHospitalPickerDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Key is the abbreviation that the report procedures take, Value the name shown.
        Dim hospitals As New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("", "All hospitals")}
        Dim conn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("rptsp_GetReportInstitutions", conn)
            cmd.CommandType = CommandType.StoredProcedure
            conn.Open()
            Using reader = cmd.ExecuteReader()
                While reader.Read
                    hospitals.Add(New KeyValuePair(Of String, String)(reader("InstitutionAbbrev").ToString(), reader(1).ToString()))
                End While
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
        End Try
        cboHospital.DisplayMember = "Value"
        cboHospital.ValueMember = "Key"
        cboHospital.DataSource = hospitals
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        SelectedHospital = CStr(cboHospital.SelectedValue)
    End Sub
End Class
