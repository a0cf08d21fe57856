' Records one audit event in the database by running the stored procedure cssp_InsertEventLog over
' a SQL Server connection opened from the caller's connection string. The enums supply the numeric
' codes for level, category, source and access type. AddLog turns each code into a parameter value
' and maps out-of-range IDs and empty event text to database NULL before running the procedure.
' Any exception raised inside its Try block is swallowed, so a failed log write does not reach the
' caller, and the connection is closed afterwards whether or not the insert ran.
Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' This creates and adds an event to the EventLog table.
''' </summary>
Public Class EventLog
    Public Enum Levels
        Information = 1
        Warning = 2
        [Error] = 3
    End Enum
    Public Enum Categories
        System = 1
        Security = 2
        Application = 3
    End Enum
    ''' <summary>
    ''' Codes run from 1 to 24 and are sent as TinyInt, so any new member must stay within that
    ''' type's range.
    ''' </summary>
    Public Enum AccessTypes
        Create = 1
        Update = 2
        Delete = 3
        Open = 4
        Print = 5
        Merge = 6
        Unlock = 7
        GrantPermission = 8
        Success = 9
        Failure = 10
        SignAgreement = 11
        ExportFormData = 12
        GenerateFormReport = 13
        LargeFile = 14
        TransferCase = 15
        CloseCase = 16
        ResetDataForm = 17
        ReopenPatientCase = 18
        Rename = 19
        LockForm = 20
        UnlockForm = 21
        SigningForm = 22
        ExportPatientData = 23
        ImportPatientData = 24
    End Enum
    Public Enum Sources
        Undefined = 1
        Person = 2
        Consultant = 3
        Triage = 4
        Medication = 5
        Institution = 6
        AFClinic = 7
        SystemUser = 8
        Patient = 9
        PTCase = 10
        PTForm = 11
        LookUp = 12
        AccessGroup = 13
        DrugClass = 14
        MRN = 15
        Document = 16
        Report = 17
    End Enum
    ''' <summary>
    ''' Writes a single row and returns nothing, so callers cannot tell whether the insert
    ''' succeeded.
    ''' </summary>
    Public Shared Sub AddLog(ByVal levelID As RalbeVex.EventLog.Levels, _
                            ByVal categoryID As RalbeVex.EventLog.Categories, _
                            ByVal sourceID As RalbeVex.EventLog.Sources, _
                            ByVal accessTypeID As RalbeVex.EventLog.AccessTypes, _
                            ByVal personID As Integer, _
                            ByVal patientID As Nullable(Of Integer), _
                            ByVal entityID As Nullable(Of Integer), _
                            ByVal institutionID As Short, _
                            ByVal eventData As String, _
                            ByVal connectionString As String)
        ''----------------------------------------------------------------
        '' This function adds a log.
        ''----------------------------------------------------------------
        Dim oConn As New SqlClient.SqlConnection(connectionString)
        Try
            Dim oCmd As New SqlClient.SqlCommand("cssp_InsertEventLog", oConn)
            oCmd.CommandType = CommandType.StoredProcedure
            '-- declare parameters
            oCmd.Parameters.Add("@LevelID", SqlDbType.TinyInt, -1)
            oCmd.Parameters.Add("@CategoryID", SqlDbType.TinyInt, -1)
            oCmd.Parameters.Add("@SourceID", SqlDbType.SmallInt, -1)
            oCmd.Parameters.Add("@AccessTypeID", SqlDbType.TinyInt, -1)
            oCmd.Parameters.Add("@PersonID", SqlDbType.Int, -1)
            oCmd.Parameters.Add("@PatientID", SqlDbType.Int, -1)
            oCmd.Parameters.Add("@EntityID", SqlDbType.Int, -1)
            oCmd.Parameters.Add("@InstitutionID", SqlDbType.SmallInt, -1)
            oCmd.Parameters.Add("@EventData", SqlDbType.Xml, -1)
            '-- assign params with values
            oCmd.Parameters.Item("@LevelID").Value = Val(levelID)
            oCmd.Parameters.Item("@CategoryID").Value = Val(categoryID)
            oCmd.Parameters.Item("@SourceID").Value = Val(sourceID)
            oCmd.Parameters.Item("@AccessTypeID").Value = Val(accessTypeID)
            ' Only negative person IDs become NULL, so 0 is stored as a real ID, while patient and
            ' entity IDs below use less than 1.
            If personID < 0 Then
                oCmd.Parameters.Item("@PersonID").Value = DBNull.Value
            Else
                oCmd.Parameters.Item("@PersonID").Value = personID
            End If
            ' Zero or negative means no patient, for example 0 is sent as NULL and 5 as 5.
            If patientID < 1 Then
                oCmd.Parameters.Item("@PatientID").Value = DBNull.Value
            Else
                oCmd.Parameters.Item("@PatientID").Value = patientID
            End If
            If entityID < 1 Then
                oCmd.Parameters.Item("@EntityID").Value = DBNull.Value
            Else
                oCmd.Parameters.Item("@EntityID").Value = entityID
            End If
            ' A negative institution ID is sent as NULL, and 0 is kept.
            If institutionID < 0 Then
                oCmd.Parameters.Item("@InstitutionID").Value = DBNull.Value
            Else
                oCmd.Parameters.Item("@InstitutionID").Value = institutionID
            End If
            ' Both Nothing and an empty string become NULL, while any other text is sent as SQL
            ' Server xml and must be well-formed for the call to succeed.
            If String.IsNullOrEmpty(eventData) Then
                oCmd.Parameters.Item("@EventData").Value = DBNull.Value
            Else
                oCmd.Parameters.Item("@EventData").Value = eventData
            End If

            '-- execute cmd
            oConn.Open()
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception

        Finally
            ' Runs after success or after a swallowed error, and the State check skips closing
            ' when Open was never reached.
            If oConn.State = ConnectionState.Open Then oConn.Close()
        End Try
    End Sub

End Class
