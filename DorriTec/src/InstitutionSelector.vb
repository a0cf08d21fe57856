' Loads institutions from a stored procedure into a checked list box when the dialog opens, and
' lets the user tick all, none or some of them. On OK it turns the ticked items into one string of
' single-quoted IDs joined by ", ", stores it in Institutions and closes with DialogResult OK, so
' a caller reads Institutions only after that result. The list's items come only from the load
' step, and the buttons only change their ticks.
Imports System.Data.SqlClient
Imports FenraLix

Public Class InstitutionSelector
    Public Property Institutions As String
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Builds the list in tick order: IDs 3 and 7 give '3', '7'. If nothing is ticked,
        ' Institutions ends up as an empty string.
        Dim strInstitutions As String = ""
        For Each checkeditem In lstInstitution.CheckedItems
            If strInstitutions.Length = 0 Then
                strInstitutions = String.Format("'{0}'", DirectCast(checkeditem, ItemWithID).ID)
            Else
                strInstitutions += String.Format(", '{0}'", DirectCast(checkeditem, ItemWithID).ID)
            End If
        Next
        Institutions = strInstitutions
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub InstitutionSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Built from the shared connection string, which must be set before this dialog is shown.
        Dim g_Connection As New SqlConnection(g_ConnectionString)
        Try
            Dim command As New SqlCommand("rptsp_GetReportInstitutions", g_Connection)
            command.CommandType = CommandType.StoredProcedure
            g_Connection.Open()
            Dim datareader As SqlDataReader
            datareader = command.ExecuteReader
            Dim dataSource As New List(Of ItemWithID)
            While datareader.Read
                ' Column 0 is turned into an Integer through its text. A value that is not numeric
                ' throws here, and the Catch then leaves the list unfilled.
                dataSource.Add(New ItemWithID(CInt(datareader(0).ToString), datareader(1).ToString))
            End While
            datareader.Close()
            command.Dispose()

            lstInstitution.BeginUpdate()
            lstInstitution.DataSource = dataSource
            lstInstitution.EndUpdate()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs whether loading succeeded or not, so the connection is never left open after
            ' the dialog loads.
            If g_Connection.State = ConnectionState.Open Then g_Connection.Close()
            g_Connection.Dispose()
        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Dim index As Int16
        For index = 0 To lstInstitution.Items.Count - 1
            lstInstitution.SetItemChecked(index, False)
        Next
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Dim index As Int16
        For index = 0 To lstInstitution.Items.Count - 1
            lstInstitution.SetItemChecked(index, True)
        Next
    End Sub
End Class
