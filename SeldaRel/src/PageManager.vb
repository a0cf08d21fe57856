' Keeps a local disk cache of page-definition XML for each page and language, indexed by a typed
' dataset that is saved as an XML file under the user's local application data folder.
' GetPageSetting is the entry point. It builds the target path and looks up the index row. It then
' either reads the cached file or fetches the text from a stored procedure, saves it and records
' the caller's update date. _targetFile is shared state: GetPageSetting sets it, and
' SavePageDefLocal and DownloadFile write to whatever it holds, so they depend on being called
' after it. Each index change writes the whole dataset to disk and reloads it.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml

Public Class PageManager

    ''' <summary>
    ''' Index of cached pages, one row per page and language, whose VersionDate is compared with the
    ''' caller's update date.
    ''' </summary>
    Private _settingDs As New PageSettingsDataSet
    Private _settingFile As String
    Public Sub New()
        ' Loading the index here means lookups see rows saved by earlier runs.
        SettingPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Path.Combine("LanleTo", "PageSettings"))
        _settingFile = Path.Combine(SettingPath, "PageSettings.xml")
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        ' Clearing and accepting changes before reading stops the reload from duplicating rows, so
        ' the table mirrors the file afterwards.
        If _settingDs.PageSettings.Rows.Count > 0 Then
            _settingDs.PageSettings.Clear()
            _settingDs.PageSettings.AcceptChanges()
        End If
        ' With no index file the table stays empty, so every first request goes to the database.
        If File.Exists(_settingFile) Then
            _settingDs.PageSettings.BeginLoadData()
            ' IgnoreSchema reads the data against the typed dataset's own schema and skips any
            ' schema inside the file.
            _settingDs.ReadXml(_settingFile, XmlReadMode.IgnoreSchema)
            _settingDs.PageSettings.EndLoadData()

        End If
    End Sub
    Public Property SettingPath As String

    Private _targetFile As String
    ''' <summary>
    ''' Path resolved by the last GetPageSetting call with a positive pageID and a non-empty
    ''' fileName; Nothing before then.
    ''' </summary>
    Public ReadOnly Property TargetFile As String
        Get
            Return _targetFile
        End Get
    End Property

    ' Call This to Load Page File From Database or Load from Page Settings
    Public Function GetPageSetting(pageID As Integer, languageID As Short, fileName As String, folder As String, lastUpdateDate As DateTime, connectionString As String) As String
        Dim result As String = String.Empty
        ' With pageID of zero or less, or an empty fileName, it returns an empty string and
        ' touches neither disk nor database.
        If pageID > 0 And fileName.Length > 0 Then
            ' For example, languageID 1, folder "Forms" and fileName "a.xml" give
            ' SettingPath\Cn\Forms\a.xml, and any other ID puts the file under En.
            Dim languagePath As String = Path.Combine(SettingPath, LanguageShortName(languageID))
            If folder.Length > 0 Then
                languagePath = Path.Combine(languagePath, folder)
            End If
            If Not Directory.Exists(languagePath) Then
                Directory.CreateDirectory(languagePath)
            End If
            _targetFile = Path.Combine(languagePath, fileName)


            Dim records = _settingDs.PageSettings.Select($"PageID={pageID} AND LanguageID={languageID}")
            ' we didn't find the record
            If records.Count = 0 Then
                ' If the database yields nothing, the placeholder is returned and no row is added,
                ' so the next call queries again.
                result = GetPageDefFromDB(pageID, languageID, connectionString)
                If result.Length > 0 Then
                    ' A row is added only when the text parsed and saved; text that is not valid
                    ' XML is still returned but stays uncached.
                    If SavePageDefLocal(result) Then
                        AddNewRecord(pageID, languageID, fileName, folder, lastUpdateDate)
                    End If
                Else
                    result = DummyPageDef()
                End If
            Else
                Dim dr = DirectCast(records(0), PageSettingsDataSet.PageSettingsRow)
                ' Refetches when the stored date is earlier than the caller's, or when the local
                ' file was deleted even though the dates match.
                If dr.VersionDate < lastUpdateDate Or Not File.Exists(_targetFile) Then
                    result = GetPageDefFromDB(pageID, languageID, connectionString)
                    If result.Length > 0 Then
                        If SavePageDefLocal(result) Then
                            UpdateRecord(dr, lastUpdateDate)
                        End If
                    Else
                        result = DummyPageDef()
                    End If
                Else
                    ' Returns the text as written by XmlDocument.Save, whose formatting can differ
                    ' from the database text.
                    Using sr As New StreamReader(_targetFile)
                        result = sr.ReadToEnd
                    End Using

                End If
            End If

        End If
        Return result
    End Function

    Private Sub AddNewRecord(pageID As Integer, languageID As Short, fileName As String, folder As String, lastUpdateDate As DateTime)
        Dim dr = _settingDs.PageSettings.NewPageSettingsRow()
        dr.PageID = pageID
        dr.LanguageID = languageID
        dr.Folder = folder
        dr.FileName = fileName
        dr.VersionDate = lastUpdateDate
        _settingDs.PageSettings.Rows.Add(dr)
        ' Writing and then reloading replaces every row object, so earlier row references no
        ' longer belong to the table.
        _settingDs.WriteXml(_settingFile)
        LoadSettings()
    End Sub

    Private Sub UpdateRecord(dr As PageSettingsDataSet.PageSettingsRow, lastUpdateDate As DateTime)
        ' dr must come from _settingDs for the change to reach the saved file.
        dr.VersionDate = lastUpdateDate
        _settingDs.WriteXml(_settingFile)
        LoadSettings()
    End Sub
    ''' <summary>
    ''' Queries the same procedure but writes straight to _targetFile. It returns True only when
    ''' non-empty text parses and saves, and errors appear in a message box and give False.
    ''' </summary>
    Private Function DownloadFile(pageID As Integer, fileName As String, languageID As Short, connectionString As String) As Boolean

        Dim result As Boolean
        Dim cn As New SqlClient.SqlConnection(connectionString)

        Try
            Dim cm As New SqlClient.SqlCommand("usp_GetPageDefinition", cn)
            cm.CommandType = CommandType.StoredProcedure
            cm.Parameters.Add(New SqlClient.SqlParameter("@PageID", pageID))
            cm.Parameters.Add(New SqlClient.SqlParameter("@languageID", languageID))

            cn.Open()
            Dim rd = cm.ExecuteReader
            If rd.Read Then
                Dim layoutText = rd.Item(0).ToString
                If layoutText.Length > 0 Then
                    Dim xd As New XmlDocument()
                    xd.LoadXml(layoutText)

                    xd.Save(_targetFile)
                    result = True
                ElseIf Not File.Exists(_targetFile) Then
                    ' Opened for appending, but only reached when the file is absent, so the file
                    ' holds just the placeholder.
                    Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(_targetFile, True)
                    sw.Write(DummyPageDef())
                    sw.Close()
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()

            End If
        End Try


        Return result
    End Function
    Private Function SavePageDefLocal(pageDef As String) As Boolean
        Dim result As Boolean
        Try
            Dim xd As New XmlDocument()
            ' Parsing first means only well-formed XML reaches disk; any exception leaves the
            ' result False.
            xd.LoadXml(pageDef)
            xd.Save(_targetFile)
            result = True
        Catch ex As Exception

        End Try
        Return result
    End Function

    Private Function GetPageDefFromDB(pageID As Integer, languageID As Short, connectionString As String) As String
        Dim result As String = String.Empty

        Dim cn As New SqlClient.SqlConnection(connectionString)

        Try
            Dim cm As New SqlClient.SqlCommand("usp_GetPageDefinition", cn)
            cm.CommandType = CommandType.StoredProcedure
            cm.Parameters.Add(New SqlClient.SqlParameter("@PageID", pageID))
            cm.Parameters.Add(New SqlClient.SqlParameter("@languageID", languageID))

            cn.Open()
            Dim rd = cm.ExecuteReader
            If rd.Read Then
                ' Only the first column of the first row is read; errors are shown to the user and
                ' give an empty string.
                result = rd.Item(0).ToString
            End If
            rd.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Closing in Finally releases the connection on both the success and the error paths.
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()

            End If
        End Try


        Return result
    End Function

    ''' <summary>
    ''' Minimal page with empty Styles and Body, returned whenever no definition is available.
    ''' </summary>
    Private Function DummyPageDef() As String
        Dim sb As New StringBuilder
        sb.AppendLine("<sfml:root xmlns:sfml=""http://tempuri.org/SFML_Page.xsd"">")
        sb.AppendLine("  <Page id=""NewPageID"" font=""SimSun, 10.5pt"" PageName=""NewPageName"" />")
        sb.AppendLine("  <Styles />")
        sb.AppendLine("  <Body />")
        sb.AppendLine("</sfml:root>")
        Return sb.ToString
    End Function

    Private Function LanguageShortName(languageID As Short) As String
        Dim result As String
        ' Only 1 maps to Cn; every other value, including zero and negatives, maps to En.
        Select Case languageID
            Case 1
                result = "Cn"
            Case Else
                result = "En"
        End Select
        Return result
    End Function

End Class
