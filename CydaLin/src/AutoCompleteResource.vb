' Fills WinForms autocomplete string collections from SQL Server stored procedures. Each shared
' method opens its own connection from the given connection string, runs one stored procedure,
' adds one string per result row, and closes the connection in Finally. On any exception the
' message is shown in a critical message box, and the rows read before the failure are still
' returned. Callers therefore always get a collection, which may be empty. No state is kept
' between calls, so the methods can be called in any order.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Lookup categories that are looked up by a search, as cssp_GetLookups numbers them.
''' </summary>
Public Enum SearchTypeEnum
    SearchCity = 9
End Enum

Public Class AutoCompleteResource

    ''' <summary>
    ''' Lookup category of the details of a stop reason (cssp_GetLookups @CategoryID). Units are
    ''' category 1 and routes category 2.
    ''' </summary>
    Public Const STOP_DETAIL As Integer = 4

    Public Enum enumAutoCompleteResource
        DrugFrequencies = 3
    End Enum

#Region "Shared Methods"
    Shared Function GetLookups(ByVal categoryID As Integer, ByVal connectionString As String) As AutoCompleteStringCollection
        Dim list As New AutoCompleteStringCollection
        Dim sqlConnection As New SqlClient.SqlConnection(connectionString)
        Try
            sqlConnection.Open()
            Dim sqlCommand As New SqlClient.SqlCommand("cssp_GetLookups", sqlConnection) With {.CommandType = CommandType.StoredProcedure}

            sqlCommand.Parameters.Add("@CategoryID", SqlDbType.SmallInt, -1)
            sqlCommand.Parameters("@CategoryID").Value = categoryID

            Dim dr As SqlDataReader = sqlCommand.ExecuteReader
            While dr.Read
                list.Add(dr(0).ToString)
            End While
            dr.Close()
            sqlCommand.Dispose()
        Catch x As Exception
            MsgBox(x.Message, MsgBoxStyle.Critical)
        Finally
            ' If Open itself threw, the state is still Closed, so this check skips closing a
            ' connection that never opened.
            If sqlConnection.State = ConnectionState.Open Then
                sqlConnection.Close()
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Reads the column by the name "CountryName", so the procedure's result set must contain that
    ''' column. If it does not, the lookup throws, the error is shown, and the list stays empty.
    ''' </summary>
    Shared Function GetCountries(ByVal connectionString As String) As AutoCompleteStringCollection
        Dim list As New AutoCompleteStringCollection
        Dim sqlConnection As New SqlClient.SqlConnection(connectionString)
        Try
            sqlConnection.Open()
            Dim sqlCommand As New SqlClient.SqlCommand("cssp_GetCountries", sqlConnection) With {.CommandType = CommandType.StoredProcedure}

            Dim dr As SqlDataReader = sqlCommand.ExecuteReader
            While dr.Read
                list.Add(dr("CountryName").ToString)
            End While
            dr.Close()
            sqlCommand.Dispose()
        Catch x As Exception
            MsgBox(x.Message, MsgBoxStyle.Critical)
        Finally
            If sqlConnection.State = ConnectionState.Open Then
                sqlConnection.Close()
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Returns the known drug names (cssp_GetDrugNames, first column). Failures are handled as in
    ''' GetLookups.
    ''' </summary>
    Shared Function GetDrugNameSource(ByVal connectionString As String) As AutoCompleteStringCollection
        Dim list As New AutoCompleteStringCollection
        Dim sqlConnection As New SqlClient.SqlConnection(connectionString)
        Try
            sqlConnection.Open()
            Dim sqlCommand As New SqlClient.SqlCommand("cssp_GetDrugNames", sqlConnection) With {.CommandType = CommandType.StoredProcedure}

            Dim dr As SqlDataReader = sqlCommand.ExecuteReader
            While dr.Read
                list.Add(dr(0).ToString)
            End While
            dr.Close()
            sqlCommand.Dispose()
        Catch x As Exception
            MsgBox(x.Message, MsgBoxStyle.Critical)
        Finally
            If sqlConnection.State = ConnectionState.Open Then
                sqlConnection.Close()
            End If
        End Try
        Return list
    End Function
#End Region
End Class
