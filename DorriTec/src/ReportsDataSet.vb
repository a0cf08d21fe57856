Imports System.Data.SqlClient

''' <summary>
''' Typed data set of the report list: table AdmReports, one row per report that the user may run.
''' </summary>
Public Class ReportsDataSet
    Inherits DataSet

    Public ReadOnly Property AdmReports As New AdmReportsDataTable

    Public Sub New()
        DataSetName = "ReportsDataSet"
        Tables.Add(AdmReports)
    End Sub

    Public Class AdmReportsDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("AdmReports")
            Columns.Add("reportID", GetType(Integer))
            Columns.Add("reportName", GetType(String))
            Columns.Add("reportDesc", GetType(String))
            Columns.Add("rowActive", GetType(Boolean))
            Columns.Add("reportTypeID", GetType(Integer))
        End Sub
    End Class
End Class

Namespace ReportsDataSetTableAdapters

    ''' <summary>
    ''' Fills ReportsDataSet.AdmReports from the report procedures, over Connection.
    ''' </summary>
    Public Class AdmReportsTableAdapter
        Inherits System.ComponentModel.Component

        Public Property Connection As SqlConnection
        Public Property ClearBeforeFill As Boolean = True

        ''' <summary>The user's reports in a category; category 0 means every category.</summary>
        Public Function Fill(dataTable As ReportsDataSet.AdmReportsDataTable, reportCategoryID As Short, userID As Integer) As Integer
            Return FillFrom("rptsp_GetUserReports", dataTable, New SqlParameter("@reportCategoryID", reportCategoryID), New SqlParameter("@userID", userID))
        End Function

        ''' <summary>The user's reports whose name or description is LIKE searchFor, in any category.</summary>
        Public Function SearchBy(dataTable As ReportsDataSet.AdmReportsDataTable, searchFor As String, userID As Integer) As Integer
            Return FillFrom("rptsp_SearchUserReports", dataTable, New SqlParameter("@searchFor", searchFor), New SqlParameter("@userID", userID))
        End Function

        Private Function FillFrom(procedure As String, dataTable As DataTable, ParamArray parameters As SqlParameter()) As Integer
            Using cmd As New SqlCommand(procedure, Connection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddRange(parameters)
                If ClearBeforeFill Then dataTable.Clear()
                Using adapter As New SqlDataAdapter(cmd)
                    Return adapter.Fill(dataTable)
                End Using
            End Using
        End Function
    End Class

    ''' <summary>
    ''' The designer's update manager of ReportsDataSet. The report list only reads, so it holds its
    ''' settings and nothing more.
    ''' </summary>
    Public Class TableAdapterManager
        Inherits System.ComponentModel.Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
        End Enum

        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property Connection As SqlConnection
        Public Property UpdateOrder As UpdateOrderOption
    End Class
End Namespace
