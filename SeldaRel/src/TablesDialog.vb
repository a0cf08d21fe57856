' Lets the user pick database tables from a checked list and returns them as one string. On load,
' the list is filled from the usp_GetDataTables stored procedure over g_connectionString. OK joins
' the checked names into SelectedTables. The caller reads SelectedTables only after the dialog
' returns DialogResult.OK.
Imports System.Data.SqlClient
Imports System.Data
Imports FenraLix

Public Class TablesDialog
    Private _SelectedTables As String
    Public Property SelectedTables() As String
        Get
            Return _SelectedTables
        End Get
        Set
            _SelectedTables = Value
        End Set
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Joins checked items with "; " and no trailing separator, so checking A and B gives "A;
        ' B". With nothing checked the result is an empty string.
        Dim tables As String = String.Empty
        For Each o As Object In CheckedListBox1.CheckedItems
            If tables.Length = 0 Then
                tables = o.ToString
            Else
                tables = tables & "; " & o.ToString
            End If
        Next
        SelectedTables = tables
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' SelectedTables is not read here, so a previous selection is not re-checked when the dialog
    ''' opens again.
    ''' </summary>
    Private Sub TablesDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CheckedListBox1.Items.Clear()
        ' With an empty connection string the list simply stays empty and no error is shown.
        If g_connectionString.Length > 0 Then
            Dim xconnection As New SqlConnection(g_connectionString)
            Try
                Dim xcommand As New SqlCommand("usp_GetDataTables", xconnection)
                xcommand.CommandType = CommandType.StoredProcedure
                xconnection.Open()
                Dim xreader As SqlDataReader = xcommand.ExecuteReader()
                Do While xreader.Read
                    ' Only the first column of each returned row is used as the table name.
                    CheckedListBox1.Items.Add(xreader.Item(0).ToString)
                Loop
                xreader.Close()
                xcommand.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                ' The connection is closed whether or not the query succeeded, but only if it
                ' actually reached the Open state.
                If Not xconnection Is Nothing AndAlso xconnection.State = ConnectionState.Open Then
                    xconnection.Close()
                End If
            End Try
        End If
    End Sub
End Class
