' Keeps a local XML list of document records (GUID, file name, timestamp) under the machine-wide
' application data folder, and offers shared helpers that work with a case's documents in SQL
' Server. The instance side works in a fixed order: the constructor makes sure the folder exists
' and loads documents.xml, and every add or update writes the whole dataset back and reloads it.
' The shared methods use no instance state. Each opens its own connection to call one stored
' procedure, or drives a DownloadDialog for upload and download. Database errors are passed to
' Show instead of being thrown, so callers get the method's default result.
Imports CSError.CSErrorHandler
Imports System.Data.SqlClient
Imports System.IO

Public Class PtDocument
    ''' <summary>
    ''' Typed dataset holding the in-memory copy of documents.xml; it is reloaded after every write
    ''' so it matches the file.
    ''' </summary>
    Dim _localDocDS As PtDocumentDataSet
    Dim _settingFile As String
    Dim _docPath As String


    Sub New()

        ' CommonApplicationData is shared by all users of the machine, so every user of this class
        ' reads and writes the same documents.xml.
        _docPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "LanleTo\PTDocuments")

        ' The folder must exist before any WriteXml call can create documents.xml inside it.
        If Not Directory.Exists(_docPath) Then
            Directory.CreateDirectory(_docPath)
        End If

        ' Both the dataset and _settingFile must be set before LoadSettings, which reads them.
        _localDocDS = New PtDocumentDataSet
        _settingFile = Path.Combine(_docPath, "documents.xml")
        LoadSettings()

    End Sub


    ''' <summary>
    ''' Replaces the table contents with the file contents; if the file is missing, the table is
    ''' left empty.
    ''' </summary>
    Private Sub LoadSettings()
        If _localDocDS.PtDocuments.Rows.Count > 0 Then
            _localDocDS.PtDocuments.Clear()
            ' AcceptChanges right after Clear leaves no pending changes behind, so the reloaded
            ' rows start from a clean state.
            _localDocDS.PtDocuments.AcceptChanges()
        End If

        If File.Exists(_settingFile) Then
            ' BeginLoadData pauses notifications and constraint checks during the read, and
            ' EndLoadData turns them back on. IgnoreSchema makes ReadXml use the dataset's own
            ' typed schema and discard data that does not fit it.
            _localDocDS.PtDocuments.BeginLoadData()
            _localDocDS.ReadXml(_settingFile, XmlReadMode.IgnoreSchema)
            _localDocDS.PtDocuments.EndLoadData()
        End If
    End Sub


    ''' <summary>
    ''' The timestamp is stored as text from Date.ToString, so its format follows the current
    ''' culture. The new row is saved at once, and the table is then reloaded from disk.
    ''' </summary>
    Private Sub AddNewRecord(ByVal guid As String, ByVal fileName As String, ByVal lastUpdateDate As Date)

        Dim dr As PtDocumentDataSet.PtDocumentsRow = _localDocDS.PtDocuments.NewPtDocumentsRow()
        dr.GUID = guid
        dr.FileName = fileName
        dr.FileDateTime = lastUpdateDate.ToString()
        _localDocDS.PtDocuments.Rows.Add(dr)
        ' WriteXml overwrites documents.xml with every row in the dataset, not just the new one.
        _localDocDS.WriteXml(_settingFile)
        LoadSettings()

    End Sub

    ''' <summary>
    ''' dr must be a row of _localDocDS.PtDocuments. After the reload, earlier row references no
    ''' longer belong to the table.
    ''' </summary>
    Private Sub UpdateRecord(ByVal dr As PtDocumentDataSet.PtDocumentsRow, ByVal lastUpdateDate As Date)
        dr.FileDateTime = lastUpdateDate.ToString()
        _localDocDS.WriteXml(_settingFile)
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first result row as a Boolean. It returns False when there
    ''' is no row or when an exception is caught.
    ''' </summary>
    Public Shared Function IsDocumentExists(ByVal caseID As Integer, ByVal fileName As String, ByVal extension As String, ByVal connectionString As String) As Boolean
        Dim blnReturn As Boolean
        Using conDB = New SqlConnection(connectionString)
            Try
                Dim cmdDB = New SqlCommand("pesp_IsPtDocumentExists", conDB)
                cmdDB.CommandType = CommandType.StoredProcedure
                cmdDB.Parameters.Add(New SqlParameter("@CaseID", caseID))
                cmdDB.Parameters.Add(New SqlParameter("@FileName", fileName))
                cmdDB.Parameters.Add(New SqlParameter("@Extension", extension))

                conDB.Open()

                Dim drDB As SqlDataReader = cmdDB.ExecuteReader
                If drDB.Read Then
                    blnReturn = CBool(drDB.Item(0))
                End If
                drDB.Close()
                cmdDB.Dispose()
            Catch ex As Exception
                ' The exception goes to Show and is not rethrown, so the function falls through
                ' and returns False.
                Show(ex)
            Finally
                If conDB.State = ConnectionState.Open Then
                    conDB.Close()
                End If
            End Try
        End Using


        Return blnReturn
    End Function


    ''' <summary>
    ''' Builds one PtDocumentItem per result row, in the order the procedure returns them. If an
    ''' error occurs partway through, the items read so far are still returned.
    ''' </summary>
    Public Shared Function GetCaseDocumentList(ByVal caseID As Integer, ByVal connectionString As String) As List(Of PtDocumentItem)
        Dim returnList As New List(Of PtDocumentItem)

        Dim conDB As New SqlConnection(connectionString)
        Try
            Dim cmdDB As New SqlCommand("pesp_GetCaseDocumentList", conDB)
            cmdDB.CommandType = CommandType.StoredProcedure
            cmdDB.Parameters.Add(New SqlParameter("@CaseID", caseID))
            conDB.Open()

            Dim drDB As SqlDataReader = cmdDB.ExecuteReader
            While drDB.Read
                Dim item As New PtDocumentItem

                item.DocID = CInt(drDB.Item("DocID"))
                ' The DocTypeID column is narrowed to Short, and the DocType column fills
                ' DocTypeName.
                item.DocTypeID = CShort(drDB.Item("DocTypeID"))
                item.DocTypeName = drDB.Item("DocType").ToString()
                item.FileName = drDB.Item("FileName").ToString()
                item.Extension = drDB.Item("Extension").ToString()
                item.DocProperties = drDB.Item("DocProperties").ToString()
                item.CreatedBy = drDB.Item("CreatedBy").ToString()
                item.DateCreated = CDate(drDB.Item("DateCreated"))

                returnList.Add(item)

            End While

            drDB.Close()
            cmdDB.Dispose()
        Catch ex As Exception
            Show(ex)
        Finally
            If conDB.State = ConnectionState.Open Then
                conDB.Close()
            End If
            ' This connection is not in a Using block, so it is disposed explicitly here.
            conDB.Dispose()
        End Try

        Return returnList
    End Function

    ''' <summary>
    ''' Returns the new document ID when the upload dialog reports success. It returns 0, the
    ''' Integer default, when the file is missing or the dialog fails.
    ''' </summary>
    Public Shared Function ImportDocument(ByVal patientID As Integer, ByVal caseID As Integer, ByVal fileName As String, ByVal connectionString As String, ByVal userID As Integer, ByVal institutionID As Integer) As Integer
        Dim returnValue As Integer

        If File.Exists(fileName) Then
            Dim dlg As New DownloadDialog
            dlg.CaseID = caseID
            dlg.UserID = userID
            dlg.HomeInstitutionID = institutionID
            dlg.ConnectionString = connectionString
            ' Here FileName is the local source path to upload.
            dlg.FileName = fileName       ' for upload
            dlg.ActionType = DownloadDialog.ActionTypes.Upload
            ' ShowDialog is modal and blocks until the dialog closes, so the result properties are
            ' read only after the user finishes.
            dlg.ShowDialog()

            If dlg.DownloadUploadResult Then
                returnValue = dlg.DocumentID
            End If
            ' The results were already copied before the dialog is disposed.
            dlg.Dispose()
        Else
            MsgBox(String.Format("{0} does not exist.", fileName), MsgBoxStyle.Exclamation, "Fails to import file.")
        End If

        Return returnValue
    End Function


    ''' <summary>
    ''' Opens the download dialog for one document and returns whether it reported success.
    ''' </summary>
    Public Shared Function OpenDocument(ByVal docID As Integer, ByVal connectionString As String, ByVal userID As Integer, ByVal institutionID As Integer) As Boolean
        Dim dlg As New DownloadDialog
        dlg.DocumentID = docID
        dlg.UserID = userID
        dlg.HomeInstitutionID = institutionID
        dlg.ConnectionString = connectionString
        dlg.ActionType = DownloadDialog.ActionTypes.Download
        dlg.ShowDialog()

        Dim result As Boolean = dlg.DownloadUploadResult
        dlg.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Sends the current user and institution along with the document ID. Nothing is returned, and
    ''' a failure is visible only through Show.
    ''' </summary>
    Public Shared Sub DeleteDocument(ByVal docID As Integer, ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Integer)
        Using conDB = New SqlConnection(connectionString)
            Try
                Dim cmdDB As New SqlCommand("pesp_DeletePtDocument", conDB)
                cmdDB.CommandType = CommandType.StoredProcedure

                ' Parameters.Add returns the parameter, so Value can be set on the same line.
                ' @DocID is typed as Int explicitly, while the other parameters take their type
                ' from their values.
                cmdDB.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = docID
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))

                conDB.Open()
                cmdDB.ExecuteNonQuery()

                cmdDB.Dispose()
            Catch ex As Exception
                Show(ex)
            Finally
                If conDB.State = ConnectionState.Open Then
                    conDB.Close()
                End If
            End Try
        End Using
    End Sub

    Public Shared Sub RenameDocument(ByVal docID As Integer, ByVal newName As String, ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Integer)
        ' A name that is empty or all whitespace, such as "   " (TrimEnd length 0), skips the
        ' database call entirely.
        If newName.TrimEnd.Length > 0 Then
            Using conDB = New SqlConnection(connectionString)
                Try
                    Dim cmdDB As New SqlCommand("pesp_RenamePTDocument", conDB)
                    cmdDB.CommandType = CommandType.StoredProcedure

                    cmdDB.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = docID
                    ' The name is sent as given, including any trailing spaces.
                    cmdDB.Parameters.Add(New SqlParameter("@NewName", SqlDbType.NVarChar)).Value = newName
                    cmdDB.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                    cmdDB.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))

                    conDB.Open()
                    cmdDB.ExecuteNonQuery()

                    cmdDB.Dispose()
                Catch ex As Exception
                    Show(ex)
                Finally
                    If conDB.State = ConnectionState.Open Then
                        conDB.Close()
                    End If
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Takes the same parameters as UnlockDocument but calls the lock procedure, and like it
    ''' reports errors only through Show.
    ''' </summary>
    Public Shared Sub LockDocument(ByVal docID As Integer, ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Integer)
        Using conDB = New SqlConnection(connectionString)
            Try
                Dim cmdDB As New SqlCommand("usp_LockPtDocument", conDB)
                cmdDB.CommandType = CommandType.StoredProcedure

                cmdDB.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = docID
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))

                conDB.Open()
                cmdDB.ExecuteNonQuery()

                cmdDB.Dispose()
            Catch ex As Exception
                Show(ex)
            Finally
                If conDB.State = ConnectionState.Open Then
                    conDB.Close()
                End If
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Counterpart of LockDocument, calling the unlock procedure with the same parameters.
    ''' </summary>
    Public Shared Sub UnlockDocument(ByVal docID As Integer, ByVal connectionString As String, ByVal userID As Integer, ByVal homeInstitutionID As Integer)
        Using conDB = New SqlConnection(connectionString)
            Try
                Dim cmdDB As New SqlCommand("usp_UnlockPtDocument", conDB)
                cmdDB.CommandType = CommandType.StoredProcedure

                cmdDB.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = docID
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserID", userID))
                cmdDB.Parameters.Add(New SqlParameter("@CurrentUserInstitution", homeInstitutionID))

                conDB.Open()
                cmdDB.ExecuteNonQuery()

                cmdDB.Dispose()
            Catch ex As Exception
                Show(ex)
            Finally
                If conDB.State = ConnectionState.Open Then
                    conDB.Close()
                End If
            End Try
        End Using
    End Sub

End Class
