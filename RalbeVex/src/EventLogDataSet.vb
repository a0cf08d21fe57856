Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' One event-log entry as the view vEventLog shows it, filled by
''' EventLogDataSetTableAdapters.vEventLogTableAdapter.FillByID.
''' </summary>
Public Class EventLogDataSet
    Inherits DataSet

    Private ReadOnly _vEventLog As New vEventLogDataTable()

    Public Sub New()
        MyBase.New("EventLogDataSet")
        Tables.Add(_vEventLog)
    End Sub

    Public ReadOnly Property vEventLog As vEventLogDataTable
        Get
            Return _vEventLog
        End Get
    End Property

    ''' <summary>
    ''' The EventData XML of the entry last written by OutputEventLogData; empty when it had none.
    ''' </summary>
    Public Property EventLogData As String = ""

    ''' <summary>
    ''' Writes the entry's EventData XML into a new temporary .xml file and returns its path.
    ''' Returns "" when the entry has no data. The caller deletes the file.
    ''' </summary>
    Public Function OutputEventLogData(ByVal id As Integer, ByVal connectionString As String) As String
        EventLogData = ""
        Try
            Using cn As New SqlConnection(connectionString)
                Using cmd As New SqlCommand("SELECT EventData FROM vEventLog WHERE EventLogID = @EventLogID", cn)
                    cmd.Parameters.Add("@EventLogID", SqlDbType.BigInt).Value = id
                    cn.Open()
                    Dim data As Object = cmd.ExecuteScalar()
                    If data IsNot Nothing AndAlso Not IsDBNull(data) Then EventLogData = data.ToString()
                End Using
            End Using
            If EventLogData.Length = 0 Then Return ""

            Dim fileName As String = Path.Combine(Path.GetTempPath(), "EventLog" & id & "_" & Guid.NewGuid().ToString("N") & ".xml")
            File.WriteAllText(fileName, EventLogData)
            Return fileName
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
            Return ""
        End Try
    End Function

    Public Class vEventLogDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("vEventLog")
            Columns.Add("EventLogID", GetType(Long))
            Columns.Add("LogTime", GetType(Date))
            Columns.Add("Level", GetType(String))
            Columns.Add("Category", GetType(String))
            Columns.Add("Source", GetType(String))
            Columns.Add("AccessType", GetType(String))
            Columns.Add("User", GetType(String))
            Columns.Add("PatientID", GetType(Integer))
            Columns.Add("EntityID", GetType(Integer))
        End Sub
    End Class

End Class

Namespace EventLogDataSetTableAdapters

    ''' <summary>
    ''' Reads one row of the view vEventLog by its EventLogID.
    ''' </summary>
    Public Class vEventLogTableAdapter
        Inherits Component

        Private _connection As SqlConnection

        Public Property ClearBeforeFill As Boolean = True

        Public Property Connection As SqlConnection
            Get
                If _connection Is Nothing Then _connection = New SqlConnection(My.Settings.csConnectionString)
                Return _connection
            End Get
            Set(value As SqlConnection)
                _connection = value
            End Set
        End Property

        Public Function FillByID(ByVal dataTable As EventLogDataSet.vEventLogDataTable, ByVal EventLogID As Long?) As Integer
            Using cmd As New SqlCommand("SELECT EventLogID, LogTime, Level, Category, Source, AccessType, [User], PatientID, EntityID FROM vEventLog WHERE EventLogID = @EventLogID", Connection)
                cmd.Parameters.Add("@EventLogID", SqlDbType.BigInt).Value = If(EventLogID.HasValue, CObj(EventLogID.Value), DBNull.Value)
                If ClearBeforeFill Then dataTable.Clear()
                Using adapter As New SqlDataAdapter(cmd)
                    Return adapter.Fill(dataTable)
                End Using
            End Using
        End Function
    End Class

    ''' <summary>
    ''' The dialogs only read; this holds the settings their designers give it.
    ''' </summary>
    Public Class TableAdapterManager
        Inherits Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property Connection As SqlConnection
        Public Property UpdateOrder As UpdateOrderOption
    End Class

End Namespace
