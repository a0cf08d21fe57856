Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' The two timers and a worker thread coordinate through _completed: the worker sets it in its
''' Finally block, and tmrProgress_Tick polls it on the UI thread to close the dialog, so every path
''' that starts a worker must reach that Finally.
''' </summary>
Public Class DownloadDialog

  Private _settingDs As DocumentMngDataSet
  Private _settingFile As String
  Private _targetFile As String
  Private _appDataPath As String
  Private _connectionString As String = String.Empty
  Private _thread As System.Threading.Thread
  ''' <summary>
  ''' Reported through DownloadUploadResult. It becomes True only after the file has been opened,
  ''' uploaded or its body replaced.
  ''' </summary>
  Private _result As Boolean
  Private _caseID As Integer
  Private _docTypeID As Short
  Private _fileName As String
  Private _extension As String
  Private _guid As String
  Private _createdBy As Integer
  Private _dateModified As Date
  Private _completed As Boolean

  Property DocumentID As Integer
  Property UserID As Integer
  Property HomeInstitutionID As Integer

  WriteOnly Property ConnectionString As String
    Set(ByVal value As String)
      _connectionString = value
    End Set
  End Property

  ''' <summary>
  ''' For upload, this must be the full local path of an existing file. On download, GetDocumentInfo
  ''' overwrites it with the server's file name.
  ''' </summary>
  WriteOnly Property FileName As String
    Set(ByVal value As String)
      _fileName = value
    End Set
  End Property

  Property ActionType As ActionTypes

  ReadOnly Property DownloadUploadResult As Boolean
    Get
      Return _result
    End Get
  End Property

  WriteOnly Property CaseID As Integer
    Set(value As Integer)
      _caseID = value
    End Set
  End Property

  Enum ActionTypes
    Download
    Upload
  End Enum

  ''' <summary>
  ''' Resets the state, loads the local cache of downloaded documents and sets the captions. The
  ''' actual work is deferred to tmrStart so the dialog is visible before anything blocks.
  ''' </summary>
  Private Sub DownloadDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
    _completed = False
    _result = False
    _settingDs = New DocumentMngDataSet
    _appDataPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
    ' Drops the last segment of the application-data path so PtDocuments sits in its parent. A
    ' path without a backslash gives -1, and an index of 0 is also ignored, so in both cases the
    ' path is kept whole.
    Dim ind As Integer = _appDataPath.LastIndexOf("\")
    If (ind > 0) Then _appDataPath = _appDataPath.Substring(0, ind)
    _appDataPath = Path.Combine(_appDataPath, "PtDocuments")
    If Not Directory.Exists(_appDataPath) Then Directory.CreateDirectory(_appDataPath)
    _settingFile = Path.Combine(_appDataPath, "docList.xml")
    ' The cache is optional. On first run there is no docList.xml and the Docs table starts empty,
    ' so nothing counts as already downloaded.
    If File.Exists(_settingFile) Then
      _settingDs.Docs.BeginLoadData()
      _settingDs.ReadXml(_settingFile, XmlReadMode.IgnoreSchema)
      _settingDs.Docs.EndLoadData()
    End If
    If ActionType = ActionTypes.Download Then
      Me.Text = "Download Document"
      Label1.Text = "Please wait while download document..."
    Else
      Me.Text = "Upload Document"
      Label1.Text = "Please wait while upload document..."
    End If
    tmrStart.Start()
  End Sub

  Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
    ' Only a running worker is aborted. Once _completed is True the thread has already finished
    ' its Finally block.
    If Not _completed AndAlso _thread IsNot Nothing Then _thread.Abort()
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Returns False when no row is found or any error occurs, because the function-name variable
  ''' starts as False. Errors are shown in a message box instead of being thrown.
  ''' </summary>
  Private Function GetDocumentInfo() As Boolean
    Using connection = New SqlConnection(_connectionString)
      Try
        Dim command = New SqlCommand("usp_GetPTDocumentInfo", connection) With {.CommandType = CommandType.StoredProcedure}
        command.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = DocumentID
        connection.Open()
        Dim reader As SqlDataReader = command.ExecuteReader()
        If (reader.Read()) Then
          _caseID = CType(reader("CaseID"), Integer)
          _docTypeID = CType(reader("DocTypeID"), Short)
          _fileName = reader("FileName").ToString
          _extension = reader("Extension").ToString
          _guid = reader("GUID").ToString
          ' The value goes through ToString first, so a DBNull becomes an empty string and fails
          ' the Integer conversion; that lands in the Catch and the function returns False.
          _createdBy = CType(reader("CreateBy").ToString, Integer)
          _dateModified = CType(reader("DateModified"), Date)
          ' The local copy is named by the server GUID plus extension, for example "abc" and
          ' ".pdf" give PtDocuments\abc.pdf. This keeps two documents with the same FileName
          ' apart.
          _targetFile = Path.Combine(_appDataPath, _guid + _extension)
          ' The resolved target must sit directly in the PtDocuments folder. A GUID or extension
          ' containing separators or ".." resolves elsewhere and is rejected before any file is
          ' written.
          Dim baseDir As String = Path.GetFullPath(_appDataPath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
          Dim targetDir As String = Path.GetDirectoryName(Path.GetFullPath(_targetFile))
          If Not String.Equals(targetDir, baseDir, StringComparison.OrdinalIgnoreCase) Then
            _targetFile = Nothing
            Throw New IOException("The document file name is not valid.")
          End If
          GetDocumentInfo = True
        End If
        command.Dispose()
        Return GetDocumentInfo
      Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical)
      Finally
        If (connection.State = ConnectionState.Open) Then connection.Close()
      End Try
    End Using
    Return GetDocumentInfo
  End Function

  ''' <summary>
  ''' Runs on the worker thread. It writes the body to _targetFile, which GetDocumentInfo must
  ''' already have set, then opens the file and records it in the cache. A DBNull body leaves
  ''' _result False.
  ''' </summary>
  Private Sub DownloadPtDocument()
    Using connection = New SqlConnection(_connectionString)
      Try
        Dim command = New SqlCommand("usp_DownloadPTDocument", connection) With {.CommandType = CommandType.StoredProcedure}
        command.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = DocumentID
        command.Parameters.Add(New SqlParameter("@CurrentUserID", Me.UserID))
        command.Parameters.Add(New SqlParameter("@CurrentUserInstitution", Me.HomeInstitutionID))
        connection.Open()
        Dim reader As SqlDataReader = command.ExecuteReader()
        If (reader.Read()) Then
          If Not IsDBNull(reader("DocBody")) Then
            Dim docBody() As Byte = CType(reader("DocBody"), Byte())
            File.WriteAllBytes(Me._targetFile, docBody)
            ' Mono does not hand a document to xdg-open by itself.
            If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & _targetFile & """") Else Process.Start(_targetFile)
            ' The cache is updated only after the bytes are on disk, so a failed write never marks
            ' the file as current.
            AddUpdateDocRecord()
            _result = True
          End If
        End If
        command.Dispose()
      Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical)
      Finally
        If (connection.State = ConnectionState.Open) Then connection.Close()
        _completed = True
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' Runs on the worker thread. The document type comes from the file extension, and the new
  ''' document ID comes back as the procedure's return value.
  ''' </summary>
  Private Sub UploadPtDocument()
    _result = False
    ' Returns before connecting if the local file is missing.
    If Not File.Exists(_fileName) Then Return
    Dim ext As String = Path.GetExtension(_fileName)
    Dim fileName = Path.GetFileName(_fileName)
    Dim docTypeID As Short
    ' The comparison is case-insensitive, for example ".JPG" gives 2 and ".PDF" gives 8. Any
    ' unlisted extension, such as ".txt", falls to 1.
    Select Case ext.ToLower
      Case ".png", ".jpg", ".gif", ".tif", ".tiff", ".bmp"
        docTypeID = 2
      Case ".wav", ".mp3", ".ra", ".wma"
        docTypeID = 3
      Case ".avi", ".wmv", ".rm", ".mp4"
        docTypeID = 4
      Case ".doc", ".docx"
        docTypeID = 5
      Case ".xls", ".xlsx"
        docTypeID = 6
      Case ".ppt", ".pptx"
        docTypeID = 7
      Case ".pdf"
        docTypeID = 8
      Case Else
        docTypeID = 1
    End Select
    Using connection = New SqlConnection(_connectionString)
      Try
        Dim command = New SqlCommand("usp_AddPtDocument", connection) With {.CommandType = CommandType.StoredProcedure}
        command.Parameters.Add(New SqlParameter("@CaseID", SqlDbType.Int)).Value = _caseID
        command.Parameters.Add(New SqlParameter("@DocTypeID", SqlDbType.TinyInt)).Value = docTypeID
        command.Parameters.Add(New SqlParameter("@FileName", SqlDbType.NVarChar, 255)).Value = fileName
        ' ext keeps its leading dot and its original case.
        command.Parameters.Add(New SqlParameter("@Extension", SqlDbType.NVarChar, 50)).Value = ext
        command.Parameters.Add(New SqlParameter("@DocBody", SqlDbType.VarBinary)).Value = File.ReadAllBytes(_fileName)
        command.Parameters.Add(New SqlParameter("@Comments", SqlDbType.NText)).Value = String.Empty
        command.Parameters.Add(New SqlParameter("@DocProperties", SqlDbType.Xml)).Value = String.Empty
        command.Parameters.Add(New SqlParameter("@CurrentUserID", Me.UserID))
        command.Parameters.Add(New SqlParameter("@CurrentUserInstitution", Me.HomeInstitutionID))
        command.Parameters.Add(New SqlParameter("@GUID", Guid.NewGuid.ToString()))
        ' A ReturnValue parameter receives the procedure's RETURN value, not a result set. That
        ' value becomes DocumentID for the caller.
        Dim retID As New SqlParameter("@DocID", SqlDbType.Int) With {.Direction = ParameterDirection.ReturnValue}
        command.Parameters.Add(retID)
        connection.Open()
        command.ExecuteNonQuery()
        Me.DocumentID = CType(retID.Value, Integer)
        _result = True
        command.Dispose()
      Catch ex As Exception
        CSError.CSErrorHandler.Show(ex)
      Finally
        If (connection.State = ConnectionState.Open) Then connection.Close()
        _completed = True
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' Replaces the stored body of the existing DocumentID with the bytes of _fileName. It returns
  ''' before connecting if that file is missing.
  ''' </summary>
  Private Sub UpdateDocumentBody()
    If Not File.Exists(_fileName) Then Return
    Using connection = New SqlConnection(_connectionString)
      Try
        Dim command = New SqlCommand("usp_UploadPtDocumentBody", connection) With {.CommandType = CommandType.StoredProcedure}
        command.Parameters.Add(New SqlParameter("@DocID", SqlDbType.Int)).Value = DocumentID
        command.Parameters.Add(New SqlParameter("@DocBody", SqlDbType.VarBinary)).Value = File.ReadAllBytes(_fileName)
        command.Parameters.Add(New SqlParameter("@CurrentUserID", Me.UserID))
        command.Parameters.Add(New SqlParameter("@CurrentUserInstitution", Me.HomeInstitutionID))
        connection.Open()
        command.ExecuteNonQuery()
        command.Dispose()
        _result = True
      Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical)
      Finally
        If (connection.State = ConnectionState.Open) Then connection.Close()
        _completed = True
      End Try
    End Using
  End Sub

  Private Sub tmrProgress_Tick(sender As Object, e As EventArgs) Handles tmrProgress.Tick
    If _completed Then
      Me.Close()
      Return
    End If
    ' Cycles the bar 0, 1 … 100 and then back to 0, because Maximum is set to 100 before this
    ' timer starts.
    Dim num As Short = CShort(ProgressBar1.Value + 1)
    If (num > ProgressBar1.Maximum) Then num = 0
    ProgressBar1.Value = num
  End Sub

  Private Sub tmrStart_Tick(sender As Object, e As EventArgs) Handles tmrStart.Tick
    ' Stopping first makes this a one-shot timer, so the work starts only once.
    tmrStart.Stop()
    If ActionType = ActionTypes.Download Then
      If GetDocumentInfo() Then
        ' A cache hit opens the local copy immediately and skips the worker thread and the
        ' progress timer.
        If IsTargetFileExists() Then
          ' Mono does not hand a document to xdg-open by itself.
          If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & _targetFile & """") Else Process.Start(_targetFile)
          _result = True
          Me.Close()
          Return
        End If
        ProgressBar1.Maximum = 100
        tmrProgress.Start()
        _thread = New System.Threading.Thread(AddressOf DownloadPtDocument)
        _thread.Start()
      Else
        ' GetDocumentInfo has already shown the error, so the dialog just closes with _result
        ' still False.
        Me.Close()
      End If
    Else
      ProgressBar1.Maximum = 100
      tmrProgress.Start()
      _thread = New System.Threading.Thread(AddressOf UploadPtDocument)
      _thread.Start()
    End If
  End Sub

  ''' <summary>
  ''' A cached copy is reused only if the cache row is at least as new as the server's DateModified
  ''' truncated to whole seconds. Truncation matters because the cached date is saved as text
  ''' without fractions. For example, a server time of 10:00:00.750 becomes 10:00:00 and matches a
  ''' cached 10:00:00. The file must also still exist.
  ''' </summary>
  Private Function IsTargetFileExists() As Boolean
    Dim reRead As Boolean
    Dim row = GetMatchedRow()
    If (row IsNot Nothing) AndAlso CType(row("DateLastUpdate"), Date) >= _dateModified.AddTicks(-(_dateModified.Ticks Mod TimeSpan.TicksPerSecond)) Then reRead = True
    If reRead Then
      Return File.Exists(_targetFile)
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Linear scan of the cache that returns the first row whose guid equals _guid, or Nothing.
  ''' </summary>
  Private Function GetMatchedRow() As DataRow
    If _settingDs IsNot Nothing Then
      For Each row As DataRow In _settingDs.Docs.Rows
        If (row("guid").ToString = _guid) Then Return row
      Next
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Inserts or refreshes the cache row for _guid and then rewrites the whole docList.xml. A new
  ''' row gets the date as text, while an existing row gets the Date value itself.
  ''' </summary>
  Private Sub AddUpdateDocRecord()
    Dim docRow = GetMatchedRow()
    If (docRow Is Nothing) Then
      Dim row As DocumentMngDataSet.DocsRow = Me._settingDs.Docs.NewDocsRow()
      row.GUID = _guid
      row.DateLastUpdate = _dateModified.ToString()
      _settingDs.Docs.Rows.Add(row)
    Else
      docRow("DateLastUpdate") = _dateModified
    End If
    _settingDs.WriteXml(_settingFile)
  End Sub

End Class
