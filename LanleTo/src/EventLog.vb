' Writes one audit event by calling the cssp_InsertEventLog stored procedure over a new connection
' on each call. The four enums supply the numeric codes sent as level, category, source and access
' type, so their values must stay in step with what the database stores. Negative identifiers,
' zero patient or entity identifiers, and empty event text are sent as NULL. Any exception is
' swallowed, so logging never throws to the caller.
Imports System.Data.SqlClient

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

    ''' <summary>
    ''' Example: personID -1, patientID 0, entityID 42, institutionID 3 and empty eventData store
    ''' NULL, NULL, 42, 3 and NULL.
    ''' </summary>
    Public Shared Sub AddLog(ByVal levelID As Levels, ByVal categoryID As Categories, ByVal sourceID As Sources, _
        ByVal accessTypeID As AccessTypes, ByVal personID As Integer, ByVal patientID As Integer?, ByVal entityID As Integer?, ByVal institutionID As Short, ByVal eventData As String, ByVal connectionString As String)

        Dim connection As New SqlConnection(connectionString)

        Try

            Dim cmdToExecute As SqlCommand = New SqlCommand("cssp_InsertEventLog", connection)

            cmdToExecute.CommandType = CommandType.StoredProcedure

            cmdToExecute.Parameters.Add("@LevelID", SqlDbType.TinyInt, -1)
            cmdToExecute.Parameters.Add("@CategoryID", SqlDbType.TinyInt, -1)
            cmdToExecute.Parameters.Add("@SourceID", SqlDbType.SmallInt, -1)
            cmdToExecute.Parameters.Add("@AccessTypeID", SqlDbType.TinyInt, -1)
            cmdToExecute.Parameters.Add("@PersonID", SqlDbType.Int, -1)
            cmdToExecute.Parameters.Add("@PatientID", SqlDbType.Int, -1)
            cmdToExecute.Parameters.Add("@EntityID", SqlDbType.Int, -1)
            cmdToExecute.Parameters.Add("@InstitutionID", SqlDbType.SmallInt, -1)
            ' Event text goes into an XML-typed parameter, so non-empty eventData must be
            ' well-formed XML or the insert fails and is silently dropped.
            cmdToExecute.Parameters.Add("@EventData", SqlDbType.Xml, -1)

            ' Val yields the enum's underlying number, e.g. Levels.Warning sends 2.
            cmdToExecute.Parameters("@LevelID").Value = Val(levelID)
            cmdToExecute.Parameters("@CategoryID").Value = Val(categoryID)
            cmdToExecute.Parameters("@SourceID").Value = Val(sourceID)
            cmdToExecute.Parameters("@AccessTypeID").Value = Val(accessTypeID)
            ' A personID of 0 is stored as a real value; only negatives mean no person.
            If personID < 0 Then
                cmdToExecute.Parameters("@PersonID").Value = DBNull.Value
            Else
                cmdToExecute.Parameters("@PersonID").Value = personID
            End If
            ' A Nothing argument makes the lifted comparison yield Nothing, which If treats as
            ' False, so the Else branch assigns Nothing.
            If patientID < 1 Then
                cmdToExecute.Parameters("@PatientID").Value = DBNull.Value
            Else
                cmdToExecute.Parameters("@PatientID").Value = patientID
            End If
            If entityID < 1 Then
                cmdToExecute.Parameters("@EntityID").Value = DBNull.Value
            Else
                cmdToExecute.Parameters("@EntityID").Value = entityID
            End If
            If institutionID < 0 Then
                cmdToExecute.Parameters("@InstitutionID").Value = DBNull.Value
            Else
                cmdToExecute.Parameters("@InstitutionID").Value = institutionID
            End If
            If String.IsNullOrEmpty(eventData) Then
                cmdToExecute.Parameters("@EventData").Value = DBNull.Value
            Else
                cmdToExecute.Parameters("@EventData").Value = eventData
            End If

            ' The connection is opened only after every parameter is set, so an error while
            ' building them never leaves it open.
            connection.Open()
            cmdToExecute.ExecuteNonQuery()
            cmdToExecute.Dispose()

        Catch ex As Exception
            'Do nothing...

        Finally
            ' The state check lets this run whether or not Open succeeded.
            If connection.State = ConnectionState.Open Then
                connection.Close()
            End If
        End Try

    End Sub

End Class
