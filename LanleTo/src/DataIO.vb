' Moves patient records between the SQL Server database and XML files. Export runs one stored
' procedure that returns demographic, case and form tables, names them when exactly three come
' back, and writes them as XML with an inline schema, optionally encrypted through
' PtDataAdaptor.Encryption. Import and restore read such a file into a DataSet, look up a local
' patient by abbreviation, file number, sex and birth date, and either add or update that patient;
' the patient's cases and forms are then matched and added or updated the same way. The find, add
' and restore methods pass results through the shared fields PatientID, _caseID and _formID, so
' each find must run before the add or update that reads the same field, and interleaved calls on
' one instance would mix these IDs.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class DataIO
    ''' <summary>
    ''' Kept only to open a new SqlConnection for each stored procedure call; no connection is held
    ''' between calls.
    ''' </summary>
    Private _connectionString As String
    Private _userID As Integer
    Private _institutionID As Integer
    ''' <summary>
    ''' Local ID of the case that form rows are attached to. FindMatchedCase or AddCase sets it, and
    ''' 0 means no local case was matched or created.
    ''' </summary>
    Private _caseID As Integer
    Private _formID As Integer

    Private _PatientID As Integer
    ''' <summary>
    ''' VB names are case-insensitive, so the PatientId used throughout the class is this same
    ''' property.
    ''' </summary>
    Public Property PatientID() As Integer
        Get
            Return _PatientID
        End Get
        Set(value As Integer)
            _PatientID = value
        End Set
    End Property


    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="connectionString"></param>
    Public Sub New(connectionString As String)
        ' Only stores the connection string; nothing touches the database until a method needs it.
        _connectionString = connectionString
    End Sub

    ''' <summary>
    ''' Export data of a patient and encrypt its data
    ''' </summary>
    ''' <param name="patientID"></param>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    Public Function ExportPatientData(patientID As Integer, fileName As String, encrypt As Boolean) As Boolean
        ' Stays False unless every step below completes, because any exception inside the Try is
        ' caught without setting it.
        Dim res As Boolean = False

        ' Needs a positive ID and a file name of at least two characters; otherwise no query runs
        ' and False is returned.
        If patientID > 0 And fileName.Length > 1 Then
            Using conn As New SqlConnection(_connectionString)
                Try
                    ' A single @PatientID parameter; the procedure's result sets become the tables
                    ' of the DataSet.
                    Using cmd As New SqlClient.SqlCommand("usp_GetPatientData", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                        'parameters
                        cmd.Parameters.Add(New SqlParameter("@PatientID", patientID))

                        'open connection
                        conn.Open()

                        Dim ds As DataSet = New DataSet()
                        ' The connection is opened before Fill, so the adapter uses it as it is
                        ' and does not open or close it itself.
                        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                        'retrieve data into dataset
                        da.Fill(ds)

                        ' Names are applied only when exactly three result sets come back, in the
                        ' order demographic, case, form. Import and restore look tables up by
                        ' these names, so a file with default names (Table, Table1, …) would
                        ' import nothing. The DataSet name becomes the XML root element.
                        If ds.Tables.Count = 3 Then
                            ds.DataSetName = "VALDAVIOPtData"
                            ds.Tables(0).TableName = "PT_Demographic"
                            ds.Tables(1).TableName = "PT_Case"
                            ds.Tables(2).TableName = "PT_Form"
                        End If

                        If encrypt Then
                            'encrypt pt data and write to a xml file
                            Dim tmpFN As String = Path.GetTempFileName()
                            ' WriteSchema embeds the XSD, so ReadXml on import gives typed columns
                            ' (dates, integers) instead of plain strings. CDate and the RowStatus
                            ' comparisons in the import code read those typed values.
                            ds.WriteXml(tmpFN, XmlWriteMode.WriteSchema)
                            ' The whole XML text, schema included, is read back so it can be
                            ' encrypted as one string.
                            Dim data As String = My.Computer.FileSystem.ReadAllText(tmpFN)
                            ' A failed encryption or write in OutputPatientDataEncrypt throws to the
                            ' handler below, so res stays False.
                            OutputPatientDataEncrypt(data, fileName)
                            ' Runs only after the encrypted file has been written, because a throw
                            ' from OutputPatientDataEncrypt jumps straight to the Catch.
                            My.Computer.FileSystem.DeleteFile(tmpFN)
                        Else
                            'only save to a xml file
                            ds.WriteXml(fileName, XmlWriteMode.WriteSchema)
                        End If

                        ' Reached only when querying and writing both finished without an
                        ' exception.
                        res = True
                    End Using
                Catch ex As Exception
                Finally
                    ' Runs on success and failure alike; the Using block would also dispose the
                    ' connection.
                    conn.Close()
                End Try
            End Using
        End If

        Return res
    End Function

    ''' <summary>
    ''' Restore all patients' data if a patient fails to be restored.
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    Public Function RestoreData(fileName As String, userID As Integer, institutionID As Integer) As Boolean
        ' Starts from 0 so an ID left by an earlier import on this instance does not carry into
        ' the matching below.
        PatientId = 0
        ' Kept in fields because the add and restore procedures called later read them instead of
        ' taking them as arguments.
        _userID = userID
        _institutionID = institutionID

        ' Defaults to False. It becomes True once the user confirms at least one patient and the
        ' loop ends, even if a single patient failed, because RestoreAPatient handles its own
        ' errors.
        Dim res As Boolean
        Try
            Using ds As New DataSet()
                ' A file written by ExportPatientData carries its schema, so the columns come back
                ' typed.
                ds.ReadXml(fileName)
                ' Only a file with exactly three tables goes on; any other count returns False
                ' with no message.
                If ds IsNot Nothing AndAlso ds.Tables.Count = 3 Then
                    Using dlg As New RestorePatientDataDialog()
                        ' The dialog lists the file's demographic rows. The selected values are
                        ' then treated as PatientID values from that table, not as local database
                        ' IDs.
                        dlg.PatientList = ds.Tables("PT_Demographic")
                        If dlg.ShowDialog() = DialogResult.OK AndAlso dlg.SelectedPatients.Count > 0 Then
                            ' Patients are restored one at a time, and each one resets the shared
                            ' IDs through FindMatchedPatient, ImportACase and FindMatchedForm.
                            For Each patientID As Integer In dlg.SelectedPatients
                                RestoreAPatient(ds, patientID)
                            Next
                            res = True
                        End If
                    End Using
                End If
            End Using
        Catch ex As XmlException
            ' A file that is not well-formed XML gets the resource message; any other exception
            ' gets the generic message below, and False is returned in both cases.
            MsgBox(My.Resources.Resources.A035, MsgBoxStyle.Critical, My.Resources.Resources.A036)
        Catch ex As Exception
            MsgBox("Failed to restore patient data!", MsgBoxStyle.Exclamation)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Import data of a patient and decrypt its data
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    Public Function ImportPatientData(fileName As String, userID As Integer, institutionID As Integer) As Integer
        ' Reset so the return value is 0 unless this import matches or adds a patient.
        PatientId = 0
        _userID = userID
        _institutionID = institutionID
        ' Stays empty if the read throws, and then nothing below runs.
        Dim data As String = ""

        Try
            'read from a file
            data = My.Computer.FileSystem.ReadAllText(fileName)

            ' An empty or one-character file is skipped, and 0 is returned.
            If data.Length > 1 Then
                'for new case file(4+), the import file is a simple xml file. lazy to add a new code. 
                Dim tmpFile As String = Path.GetTempFileName() & ".xml"
                ' Chooses the format from the first character. An export made without encryption
                ' begins with "<" (the XML declaration) and is copied as it is; anything else is
                ' decrypted first.
                If data.StartsWith("<") Then
                    My.Computer.FileSystem.WriteAllText(tmpFile, data, False)
                Else
                    ' DecryptPatientData returns an empty string when decryption fails. ReadXml
                    ' then finds no root element and throws an XmlException, which shows the
                    ' resource message.
                    Dim dddText As String = DecryptPatientData(data)
                    My.Computer.FileSystem.WriteAllText(tmpFile, dddText, False)
                End If

                'read data into dataset
                Using ds As New DataSet()
                    ' The inline schema from the export restores column types before ParseDataset
                    ' reads them.
                    ds.ReadXml(tmpFile)

                    If ds IsNot Nothing Then
                        ' Its Boolean result is ignored; the caller learns the outcome only
                        ' through PatientId.
                        ParseDataset(ds)
                    End If
                End Using

                'delete temp file
                My.Computer.FileSystem.DeleteFile(tmpFile)
            End If

        Catch ex As XmlException
            ' Malformed XML shows a message. Other exceptions are caught silently, and whatever
            ' PatientId was reached so far is returned, so a nonzero result can follow a failed
            ' case import.
            MsgBox(My.Resources.Resources.A035, MsgBoxStyle.Critical, My.Resources.Resources.A036)
        Catch ex As Exception

        End Try

        'return the ID of the imported patient, 0 if none.
        Return PatientId
    End Function

#Region "Restore patient data from a backup file"

    ''' <summary>
    ''' Restores one patient chosen from a multi-patient file: it finds the patient's demographic
    ''' row, matches or adds the patient locally, and then imports that patient's active cases and
    ''' their forms.
    ''' </summary>
    Private Sub RestoreAPatient(ds As DataSet, patientID As Integer)
        Try
            Dim dt As DataTable = ds.Tables("PT_Demographic")
            If dt IsNot Nothing Then
                'find the row of input patient
                Dim row As Integer = -1
                For i As Integer = 0 To dt.Rows.Count - 1
                    ' A linear scan that stops at the first row whose file PatientID equals the
                    ' selected ID.
                    If dt.Rows(i)("PatientID") = patientID Then
                        row = i
                        Exit For
                    End If
                Next

                ' An ID missing from the file restores nothing.
                If row >= 0 Then
                    Dim dr As DataRow = dt.Rows(row)

                    ' A placeholder only; a date is needed before matching can run.
                    Dim bd As Date = Date.MinValue
                    ' A patient without a BirthDate is skipped completely (no match, add or
                    ' cases), because the birth date is one of the four match keys.
                    If Not IsDBNull(dr("BirthDate")) Then
                        bd = CDate(dr("BirthDate"))

                        ' Leaves PatientId holding the matching local ID, or 0 when no match was
                        ' found or the query failed.
                        FindMatchedPatient(dr("PatientAbbrev").ToString(), dr("FileNo").ToString(), dr("Sex").ToString(), bd)
                        ' No match means the patient is inserted as new; a match means the local
                        ' record is overwritten with the file's values.
                        If Me.PatientId = 0 Then
                            'if not found, add the patient
                            AddPatient(dr)
                        Else
                            'if found, restore the patient
                            RestorePatient(dr)
                        End If

                        ' Still 0 if AddPatient failed (it shows the error itself), so no cases
                        ' are imported for a patient that does not exist locally.
                        If Me.PatientId > 0 Then
                            Dim casetable As DataTable = ds.Tables("PT_Case")
                            Dim formtable As DataTable = ds.Tables("PT_Form")
                            For Each drow As DataRow In casetable.Rows
                                ' Case rows are linked through the file's patient ID, while the
                                ' import writes them under the local PatientId. For example, file
                                ' patient 17 matched to local 342 brings in the cases whose
                                ' PatientID is 17 under 342. Only rows with RowStatus 1 are
                                ' imported.
                                If drow("PatientID") = patientID And drow("RowStatus") = 1 Then
                                    ' A file without a form table uses the overload that imports
                                    ' cases only.
                                    If formtable Is Nothing Then
                                        ImportACase(drow)
                                    Else
                                        ImportACase(drow, formtable)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Import Patient Data from a new backup file"
    ''' <summary>
    ''' Imports a file that holds exactly one patient: it matches or adds that patient, then imports
    ''' the active cases and forms. Returns True once the patient exists locally and the case loop
    ''' finished; any exception ends it with False.
    ''' </summary>
    Private Function ParseDataset(ds As DataSet) As Boolean
        Dim res As Boolean

        Try
            Dim dt As DataTable = ds.Tables("PT_Demographic")
            ' A demographic table with zero rows or more than one row imports nothing.
            If dt IsNot Nothing AndAlso dt.Rows.Count = 1 Then
                Dim dr As DataRow = dt.Rows(0)

                Dim bd As Date = Date.MinValue
                ' As in RestoreAPatient, a missing BirthDate stops the whole import for this
                ' patient.
                If Not IsDBNull(dr("BirthDate")) Then
                    bd = CDate(dr("BirthDate"))

                    FindMatchedPatient(dr("PatientAbbrev").ToString(), dr("FileNo").ToString(), dr("Sex").ToString(), bd)
                    If PatientId = 0 Then
                        'if not found, add the patient
                        AddPatient(dr)
                    Else
                        'if found, restore the patient
                        RestorePatient(dr)
                    End If

                    If PatientId > 0 Then
                        Dim casetable As DataTable = ds.Tables("PT_Case")
                        Dim formtable As DataTable = ds.Tables("PT_Form")
                        For Each drow As DataRow In casetable.Rows
                            ' Links cases by the file's own PatientID value from the demographic
                            ' row, not by the local PatientId.
                            If drow("PatientID") = dr("PatientID") And drow("RowStatus") = 1 Then
                                If formtable Is Nothing Then
                                    ImportACase(drow)
                                Else
                                    ImportACase(drow, formtable)
                                End If
                            End If
                        Next

                        ' Set only after every active case has been passed to ImportACase.
                        res = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Return res
    End Function
    ''' <summary>
    ''' Gets the ID of a patient that matched patient abbreviation, file number, sex and dob in the database
    ''' </summary>
    ''' <param name="patientAbbrev"></param>
    ''' <param name="fileNo"></param>
    ''' <param name="sex"></param>
    ''' <param name="birthDate"></param>
    Private Sub FindMatchedPatient(patientAbbrev As String, fileNo As String, sex As String, birthDate As Date)
        ' Reset first, so a failed query leaves 0. Callers read 0 as "not found" and insert a new
        ' patient.
        PatientId = 0
        Using conn As New SqlConnection(_connectionString)
            Try
                ' All four values come from the file's row; the procedure decides how they are
                ' compared.
                Using cmd As New SqlClient.SqlCommand("usp_FindMatchedPatient", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", patientAbbrev))
                    cmd.Parameters.Add(New SqlParameter("@Sex", sex))
                    cmd.Parameters.Add(New SqlParameter("@BirthDate", birthDate))
                    cmd.Parameters.Add(New SqlParameter("@FileNo", fileNo))

                    'open connection
                    conn.Open()

                    Dim dr As SqlDataReader
                    dr = cmd.ExecuteReader()

                    ' When several rows match, only the first is used.
                    If dr.Read() Then
                        PatientId = CInt(dr("PatientID"))
                    End If
                End Using
            Catch ex As Exception
            Finally
                ' Closing the connection also ends the open reader.
                conn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Add a patient data row
    ''' </summary>
    ''' <param name="dr"></param>
    Private Sub AddPatient(dr As DataRow)
        ' Inserts the file's demographic row as a new local patient and stores the returned ID in
        ' PatientId.
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("cssp_AddPatient", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    Dim p As SqlClient.SqlParameter
                    ' Both callers reach here only when PatientId is 0, so from those paths
                    ' @PatientID is always an output parameter that receives the new ID.
                    If PatientId <= 0 Then
                        p = New SqlClient.SqlParameter("@PatientID", SqlDbType.Int) With {
                            .Direction = ParameterDirection.Output}
                        cmd.Parameters.Add(p)
                    Else
                        'temporary solution. If the patient ID is a valid one, don't import the demographic data to avoid conflicting with the one on local db.
                        p = New SqlClient.SqlParameter("@PatientID", PatientId) With {
                            .Direction = ParameterDirection.Input}
                        cmd.Parameters.Add(p)
                    End If
                    ' Values are passed straight from the row, so DBNull columns reach the
                    ' procedure as SQL NULL.
                    cmd.Parameters.Add(New SqlParameter("@LastName", dr("LastName")))
                    cmd.Parameters.Add(New SqlParameter("@FirstName", dr("FirstName")))
                    cmd.Parameters.Add(New SqlParameter("@MiddleName", dr("MiddleName")))
                    cmd.Parameters.Add(New SqlParameter("@FullName", dr("FullName")))
                    cmd.Parameters.Add(New SqlParameter("@Sex", dr("Sex")))
                    cmd.Parameters.Add(New SqlParameter("@BirthDate", dr("BirthDate")))
                    cmd.Parameters.Add(New SqlParameter("@Street", dr("Street")))
                    cmd.Parameters.Add(New SqlParameter("@City", dr("City")))
                    cmd.Parameters.Add(New SqlParameter("@Province", dr("Province")))
                    cmd.Parameters.Add(New SqlParameter("@Country", dr("Country")))
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", dr("PostalCode")))
                    cmd.Parameters.Add(New SqlParameter("@HomePhone", dr("HomePhone")))
                    cmd.Parameters.Add(New SqlParameter("@WorkPhone", dr("WorkPhone")))
                    cmd.Parameters.Add(New SqlParameter("@CellPhone", dr("CellPhone")))
                    cmd.Parameters.Add(New SqlParameter("@EMail", dr("EMail")))
                    cmd.Parameters.Add(New SqlParameter("@NextOfKin", dr("NextOfKin")))
                    cmd.Parameters.Add(New SqlParameter("@ContactPhone", dr("ContactPhone")))
                    cmd.Parameters.Add(New SqlParameter("@Identifier", dr("Identifier")))
                    ' The file's GUID is stored with the new patient.
                    cmd.Parameters.Add(New SqlParameter("@GUID", dr("GUID")))
                    cmd.Parameters.Add(New SqlParameter("@FileNo", dr("FileNo")))
                    cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", dr("PatientAbbrev")))

                    ' The importing user and institution come from the fields set by RestoreData
                    ' or ImportPatientData.
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'open connection
                    conn.Open()

                    ' After execution, p.Value holds the new ID and is copied into PatientId. If
                    ' it comes back as DBNull, CInt throws, the handler shows the error and
                    ' PatientId stays 0, so cases are skipped.
                    cmd.ExecuteNonQuery()

                    'return new patient ID
                    PatientId = CInt(p.Value)
                End Using
            Catch ex As Exception
                ' Errors are shown to the user and not rethrown, so callers go on and check
                ' PatientId.
                CSError.CSErrorHandler.Show(ex)
            Finally
                ' Checked because the exception may come before Open, when the connection is still
                ' closed.
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Overwrites the matched local patient (PatientId) with the file's demographic values. It
    ''' takes the same columns as AddPatient, but the ID is a fixed input and nothing is read back.
    ''' </summary>
    Private Sub RestorePatient(dr As DataRow)
        Using conn As New SqlConnection(_connectionString)
            Try
                ' Depends on FindMatchedPatient having set PatientId to a nonzero local ID.
                Using cmd As New SqlClient.SqlCommand("usp_RestoreAPatient", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@LastName", dr("LastName")))
                    cmd.Parameters.Add(New SqlParameter("@FirstName", dr("FirstName")))
                    cmd.Parameters.Add(New SqlParameter("@MiddleName", dr("MiddleName")))
                    cmd.Parameters.Add(New SqlParameter("@FullName", dr("FullName")))
                    cmd.Parameters.Add(New SqlParameter("@Sex", dr("Sex")))
                    cmd.Parameters.Add(New SqlParameter("@BirthDate", dr("BirthDate")))
                    cmd.Parameters.Add(New SqlParameter("@Street", dr("Street")))
                    cmd.Parameters.Add(New SqlParameter("@City", dr("City")))
                    cmd.Parameters.Add(New SqlParameter("@Province", dr("Province")))
                    cmd.Parameters.Add(New SqlParameter("@Country", dr("Country")))
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", dr("PostalCode")))
                    cmd.Parameters.Add(New SqlParameter("@HomePhone", dr("HomePhone")))
                    cmd.Parameters.Add(New SqlParameter("@WorkPhone", dr("WorkPhone")))
                    cmd.Parameters.Add(New SqlParameter("@CellPhone", dr("CellPhone")))
                    cmd.Parameters.Add(New SqlParameter("@EMail", dr("EMail")))
                    cmd.Parameters.Add(New SqlParameter("@NextOfKin", dr("NextOfKin")))
                    cmd.Parameters.Add(New SqlParameter("@ContactPhone", dr("ContactPhone")))
                    cmd.Parameters.Add(New SqlParameter("@Identifier", dr("Identifier")))
                    cmd.Parameters.Add(New SqlParameter("@GUID", dr("GUID")))
                    cmd.Parameters.Add(New SqlParameter("@FileNo", dr("FileNo")))
                    cmd.Parameters.Add(New SqlParameter("@PatientAbbrev", dr("PatientAbbrev")))

                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'open connection
                    conn.Open()

                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' A failure is only shown; PatientId keeps the matched ID, so the patient's cases
                ' are still imported.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using

    End Sub

  ''' <summary>
  ''' Imports one case row and then every active form row of that case from the file's form table.
  ''' </summary>
  Private Sub ImportACase(drCase As DataRow, dtForm As DataTable)
    ' Reset so a failed lookup means "no match" rather than the previous case's ID.
    _caseID = 0
    FindMatchedCase(drCase)

    ' No match inserts the case, and AddCase sets _caseID from its output; a match updates the
    ' local case in place.
    If _caseID = 0 Then
      AddCase(drCase)
    Else
      RestoreCase(drCase)
    End If

    ' Still 0 if AddCase failed, so forms are not attached to a missing case.
    If _caseID > 0 Then
      ' The file's CaseID selects the form rows, which are then written under the local _caseID.
      ' For example, file case 5 matched to local case 88 brings in the RowStatus 1 forms with
      ' CaseID 5 under case 88.
      Dim caseId As Integer = CInt(drCase("CaseID"))
      For Each dr As DataRow In dtForm.Rows
        If dr.Item("CaseID") = caseId And dr.Item("RowStatus") = 1 Then
          ' Reset per form so each lookup starts from "not found".
          _formID = 0
          ' Forms are matched by GUID alone. A null GUID becomes an empty string through ToString,
          ' so the form is always added as new.
          FindMatchedForm(dr.Item("GUID").ToString())

          If _formID = 0 Then
            AddForm(dr)
          Else
            RestoreAForm(dr)
          End If
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Same case matching as the overload above, used when the file has no form table; no forms are
  ''' imported.
  ''' </summary>
  Private Sub ImportACase(drCase As DataRow)
    _caseID = 0
    FindMatchedCase(drCase)

    If _caseID = 0 Then
      AddCase(drCase)
    Else
      RestoreCase(drCase)
    End If
  End Sub

#Region "Restore patient case data in the backup file"

    ''' <summary>
    ''' Looks up a local case for the current local PatientId using the file's institution, start
    ''' date and GUID. It must run after PatientId is set, because the local patient ID is part of
    ''' the match.
    ''' </summary>
    Private Sub FindMatchedCase(drCase As DataRow)
        _caseID = 0
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("usp_FindMatchedCase", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@InstitutionID", drCase("InstitutionID")))
                    cmd.Parameters.Add(New SqlParameter("@StartDate", drCase("StartDate")))
                    cmd.Parameters.Add(New SqlParameter("@GUID", drCase("GUID")))

                    'open connection
                    conn.Open()

                    Dim dr As SqlDataReader
                    dr = cmd.ExecuteReader()

                    ' Only the first matching row is used; a failed query leaves _caseID at 0.
                    If dr.Read() Then
                        _caseID = CInt(dr("CaseID"))
                    End If
                    dr.Close()
                End Using
            Catch ex As Exception
            Finally
                conn.Close()
            End Try
        End Using
    End Sub

    Private Sub AddCase(drCase As DataRow)
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("usp_AddPatientCaseFull", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@CaseTypeID", drCase("CaseTypeID")))
                    ' The local patient ID, not the file's PatientID column.
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@ScreeningID", drCase("ScreeningID")))
                    cmd.Parameters.Add(New SqlParameter("@StudyID", drCase("StudyID")))
                    cmd.Parameters.Add(New SqlParameter("@StartDate", drCase("StartDate")))
                    cmd.Parameters.Add(New SqlParameter("@InstitutionID", drCase("InstitutionID")))
                    cmd.Parameters.Add(New SqlParameter("@PhysicianID", drCase("PhysicianID")))
                    cmd.Parameters.Add(New SqlParameter("@ScreeningDate", drCase("ScreeningDate")))
                    cmd.Parameters.Add(New SqlParameter("@ProcedureDate", drCase("ProcedureDate")))
                    cmd.Parameters.Add(New SqlParameter("@JValveUsed", drCase("JValveUsed")))
                    cmd.Parameters.Add(New SqlParameter("@Status", drCase("Status")))
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", drCase("PostalCode")))
                    cmd.Parameters.Add(New SqlParameter("@CloseDate", drCase("CloseDate")))
                    cmd.Parameters.Add(New SqlParameter("@CaseProperties", drCase("CaseProperties")))
                    cmd.Parameters.Add(New SqlParameter("@StudyProtocolID", drCase("StudyProtocolID")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseType", drCase("DiseaseType")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseValve", drCase("DiseaseValve")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseSeverity", drCase("DiseaseSeverity")))
                    cmd.Parameters.Add(New SqlParameter("@ProcType", drCase("ProcType")))
                    cmd.Parameters.Add(New SqlParameter("@FAS", drCase("FAS")))
                    cmd.Parameters.Add(New SqlParameter("@PPS", drCase("PPS")))
                    cmd.Parameters.Add(New SqlParameter("@SS", drCase("SS")))
                    cmd.Parameters.Add(New SqlParameter("@AccessType", drCase("AccessType")))
                    cmd.Parameters.Add(New SqlParameter("@VMorphology", drCase("VMorphology")))
                    cmd.Parameters.Add(New SqlParameter("@BicuspidType", drCase("BicuspidType")))
                    cmd.Parameters.Add(New SqlParameter("@ProcStatus", drCase("ProcStatus")))
                    cmd.Parameters.Add(New SqlParameter("@ProcReason", drCase("ProcReason")))
                    cmd.Parameters.Add(New SqlParameter("@OHSRisks", drCase("OHSRisks")))
                    cmd.Parameters.Add(New SqlParameter("@VinV", drCase("VinV")))
                    cmd.Parameters.Add(New SqlParameter("@VinVPosition", drCase("VinVPosition")))
                    cmd.Parameters.Add(New SqlParameter("@MACE", drCase("MACE")))
                    cmd.Parameters.Add(New SqlParameter("@SAE", drCase("SAE")))
                    cmd.Parameters.Add(New SqlParameter("@DeceasedDate", drCase("DeceasedDate")))
                    cmd.Parameters.Add(New SqlParameter("@GUID", drCase("GUID")))

                    ' Taken from the fields set by the public entry method.
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'return new case ID
                    Dim p As SqlClient.SqlParameter = New SqlClient.SqlParameter("@CaseID", -1) With {
                            .Direction = ParameterDirection.Output}
                    ' The -1 is only the value sent; after ExecuteNonQuery the parameter holds
                    ' whatever the procedure assigned.
                    cmd.Parameters.Add(p)

                    'open connection
                    conn.Open()

                    cmd.ExecuteNonQuery()

                    ' A DBNull output makes CInt throw; the handler shows it and _caseID stays 0,
                    ' so ImportACase skips this case's forms.
                    _caseID = CInt(cmd.Parameters("@CaseID").Value)
                End Using
            Catch ex As Exception
                ' Shown and not rethrown, so the import goes on with the next case row.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Updates the local case _caseID with the file's values. It must follow FindMatchedCase, which
    ''' supplies that ID.
    ''' </summary>
    Private Sub RestoreCase(drCase As DataRow)
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("usp_RestoreAPatientCase", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@CaseID", _caseID))
                    cmd.Parameters.Add(New SqlParameter("@CaseTypeID", drCase("CaseTypeID")))
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@ScreeningID", drCase("ScreeningID")))
                    cmd.Parameters.Add(New SqlParameter("@StudyID", drCase("StudyID")))
                    cmd.Parameters.Add(New SqlParameter("@StartDate", drCase("StartDate")))
                    cmd.Parameters.Add(New SqlParameter("@InstitutionID", drCase("InstitutionID")))
                    cmd.Parameters.Add(New SqlParameter("@PhysicianID", drCase("PhysicianID")))
                    cmd.Parameters.Add(New SqlParameter("@ScreeningDate", drCase("ScreeningDate")))
                    cmd.Parameters.Add(New SqlParameter("@ProcedureDate", drCase("ProcedureDate")))
                    cmd.Parameters.Add(New SqlParameter("@JValveUsed", drCase("JValveUsed")))
                    cmd.Parameters.Add(New SqlParameter("@Status", drCase("Status")))
                    cmd.Parameters.Add(New SqlParameter("@PostalCode", drCase("PostalCode")))
                    cmd.Parameters.Add(New SqlParameter("@CloseDate", drCase("CloseDate")))
                    cmd.Parameters.Add(New SqlParameter("@CaseProperties", drCase("CaseProperties")))
                    cmd.Parameters.Add(New SqlParameter("@StudyProtocolID", drCase("StudyProtocolID")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseType", drCase("DiseaseType")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseValve", drCase("DiseaseValve")))
                    cmd.Parameters.Add(New SqlParameter("@DiseaseSeverity", drCase("DiseaseSeverity")))
                    cmd.Parameters.Add(New SqlParameter("@ProcType", drCase("ProcType")))
                    cmd.Parameters.Add(New SqlParameter("@FAS", drCase("FAS")))
                    cmd.Parameters.Add(New SqlParameter("@PPS", drCase("PPS")))
                    cmd.Parameters.Add(New SqlParameter("@SS", drCase("SS")))
                    cmd.Parameters.Add(New SqlParameter("@AccessType", drCase("AccessType")))
                    cmd.Parameters.Add(New SqlParameter("@VMorphology", drCase("VMorphology")))
                    cmd.Parameters.Add(New SqlParameter("@BicuspidType", drCase("BicuspidType")))
                    cmd.Parameters.Add(New SqlParameter("@ProcStatus", drCase("ProcStatus")))
                    cmd.Parameters.Add(New SqlParameter("@ProcReason", drCase("ProcReason")))
                    cmd.Parameters.Add(New SqlParameter("@OHSRisks", drCase("OHSRisks")))
                    cmd.Parameters.Add(New SqlParameter("@VinV", drCase("VinV")))
                    cmd.Parameters.Add(New SqlParameter("@VinVPosition", drCase("VinVPosition")))
                    cmd.Parameters.Add(New SqlParameter("@MACE", drCase("MACE")))
                    cmd.Parameters.Add(New SqlParameter("@SAE", drCase("SAE")))
                    cmd.Parameters.Add(New SqlParameter("@DeceasedDate", drCase("DeceasedDate")))
                    cmd.Parameters.Add(New SqlParameter("@GUID", drCase("GUID")))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'open connection
                    conn.Open()

                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' A failure is only shown; _caseID keeps the matched ID, so the forms of this case
                ' are still imported.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using
    End Sub

#End Region

#Region "Restore patient form"
    ''' <summary>
    ''' Looks up a local form by GUID alone and sets _formID, or leaves it 0.
    ''' </summary>
    Private Sub FindMatchedForm(guid As String)
        _formID = 0
        ' An empty GUID skips the query, so the form counts as unmatched and is inserted.
        If guid.Length > 0 Then
            Using conn As New SqlConnection(_connectionString)
                Try
                    Using cmd As New SqlClient.SqlCommand("usp_GetPtFormByGUID", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}
                        'parameters
                        cmd.Parameters.Add(New SqlParameter("@GUID", guid))

                        'open connection
                        conn.Open()

                        Dim dr As SqlDataReader
                        dr = cmd.ExecuteReader()

                        If dr.Read() Then
                            ' Only the first match is taken.
                            _formID = CInt(dr("FormID"))
                        End If
                        dr.Close()
                    End Using
                Catch ex As Exception
                Finally
                    conn.Close()
                End Try
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Inserts a form row under the current local PatientId and _caseID and stores the new ID in
    ''' _formID.
    ''' </summary>
    Private Sub AddForm(drForm As DataRow)
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("usp_AddPatientFormFull", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}

                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@CaseID", _caseID))
                    cmd.Parameters.Add(New SqlParameter("@FormTypeID", drForm("FormTypeID")))
                    cmd.Parameters.Add(New SqlParameter("@FormName", drForm("FormName")))
                    cmd.Parameters.Add(New SqlParameter("@EventDate", drForm("EventDate")))
                    cmd.Parameters.Add(New SqlParameter("@FormData", drForm("FormData")))
                    ' Every imported form starts at process status 0, whatever the file held.
                    cmd.Parameters.Add(New SqlParameter("@ProcessStatusID", 0))
                    ' The GUID travels with the form, so a later import of the same file finds it
                    ' through FindMatchedForm and updates it instead of inserting a duplicate.
                    cmd.Parameters.Add(New SqlParameter("@GUID", drForm("GUID")))
                    cmd.Parameters.Add(New SqlParameter("@Locked", drForm("Locked")))
                    cmd.Parameters.Add(New SqlParameter("@SignedBy", drForm("SignedBy")))
                    cmd.Parameters.Add(New SqlParameter("@SignatureDate", drForm("SignatureDate")))

                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'return new form ID
                    Dim p As SqlClient.SqlParameter = New SqlClient.SqlParameter("@FormID", -1) With {
                            .Direction = ParameterDirection.Output}
                    cmd.Parameters.Add(p)

                    'open connection
                    conn.Open()

                    cmd.ExecuteNonQuery()

                    ' Reads the output directly; a DBNull value makes CInt throw into the handler
                    ' below.
                    _formID = CInt(p.Value)
                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Overwrites the matched local form _formID with the file's values. Unlike AddForm it also
    ''' sends the file's CreateTime.
    ''' </summary>
    Private Sub RestoreAForm(drForm As DataRow)
        Using conn As New SqlConnection(_connectionString)
            Try
                Using cmd As New SqlClient.SqlCommand("usp_RestoreAPatientForm", conn) With {.CommandType = System.Data.CommandType.StoredProcedure}

                    'parameters
                    cmd.Parameters.Add(New SqlParameter("@PatientID", PatientId))
                    cmd.Parameters.Add(New SqlParameter("@FormID", _formID))
                    cmd.Parameters.Add(New SqlParameter("@CaseID", _caseID))
                    cmd.Parameters.Add(New SqlParameter("@FormTypeID", drForm("FormTypeID")))
                    cmd.Parameters.Add(New SqlParameter("@FormName", drForm("FormName")))
                    cmd.Parameters.Add(New SqlParameter("@EventDate", drForm("EventDate")))
                    cmd.Parameters.Add(New SqlParameter("@FormData", drForm("FormData")))
                    ' The status is reset to 0 on restore as well, as in AddForm.
                    cmd.Parameters.Add(New SqlParameter("@ProcessStatusID", 0))
                    cmd.Parameters.Add(New SqlParameter("@CreateTime", drForm("CreateTime")))
                    cmd.Parameters.Add(New SqlParameter("@GUID", drForm("GUID")))
                    cmd.Parameters.Add(New SqlParameter("@Locked", drForm("Locked")))
                    cmd.Parameters.Add(New SqlParameter("@SignedBy", drForm("SignedBy")))
                    cmd.Parameters.Add(New SqlParameter("@SignatureDate", drForm("SignatureDate")))

                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", _userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", _institutionID))

                    'open connection
                    conn.Open()

                    cmd.ExecuteNonQuery()

                End Using
            Catch ex As Exception
                ' Shown and not rethrown, so the loop in ImportACase goes on to the next form.
                CSError.CSErrorHandler.Show(ex)
            Finally
                If conn.State = ConnectionState.Open Then conn.Close()
            End Try
        End Using
    End Sub
#End Region

#End Region


#Region "Support"
    ''' <summary>
    ''' Decrypts the text of an encrypted export. Any failure returns an empty string, which the
    ''' caller then meets as an XML read error.
    ''' </summary>
    Private Function DecryptPatientData(strData As String) As String
        Dim strResult As String = ""

        Try
            Dim myEncrypt As PtDataAdaptor.Encryption
            myEncrypt = New PtDataAdaptor.Encryption("<encryption-key>")
            ' The whole file text is decrypted in one call.
            strResult = myEncrypt.DecryptData(strData)

        Catch ex As Exception

        End Try

        Return strResult
    End Function
    ''' <summary>
    ''' Any exception is passed on, so the caller can tell that the file was not written.
    ''' </summary>
    Private Sub OutputPatientDataEncrypt(text As String, fileName As String)
        Try
            Dim myEncrypt As PtDataAdaptor.Encryption
            myEncrypt = New PtDataAdaptor.Encryption("<encryption-key>")
            ' The complete XML text, schema included, is encrypted as one string.
            Dim sResult As String = myEncrypt.EncryptData(text)

            'write the export string to a file
            My.Computer.FileSystem.WriteAllText(fileName, sResult, False)
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace while passing the exception on to
            ' ExportPatientData.
            Throw
        End Try
    End Sub
#End Region
End Class
