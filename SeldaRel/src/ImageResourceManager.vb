' Keeps a local disk cache of images stored in SQL Server, indexed by an XML file that maps each
' resource GUID to a cached file name and a date. GetImage checks the in-memory index first and
' reads the cached file on a hit; on a miss it runs a stored procedure, saves the returned image
' into the images folder and adds an index row. UploadImageToDB goes the other way: it sends a
' file's bytes to a stored procedure, gets a new GUID back, copies the file into the same folder
' and indexes it. Every index change writes the whole dataset to XML and then reloads it, so the
' table always mirrors the file. _targetFile holds the path of the last file read or written and
' is exposed through TargetFile.
Imports System.IO
Imports System.Data.SqlClient

Public Class ImageResourceManager
    Dim _imageDS As ImageResourcesDataSet
    Dim _settingFile As String
    Private _targetFile As String
    Public Sub New()
        ' SettingPath has to be assigned first, because the index file path built two lines down
        ' is derived from it.
        SettingPath = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Path.Combine("LanleTo", "PageSettings"))
        _imageDS = New ImageResourcesDataSet
        _settingFile = Path.Combine(SettingPath, "image_resources.xml")
        ' The index is loaded at construction so that the first GetImage call can already find
        ' cached entries.
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        ' Clearing and accepting changes first keeps a reload from adding the file's rows on top
        ' of rows already in memory; when no index file exists the table is simply left empty.
        If _imageDS.Images.Rows.Count > 0 Then
            _imageDS.Images.Clear()
            _imageDS.Images.AcceptChanges()
        End If
        If File.Exists(_settingFile) Then
            ' BeginLoadData suspends notifications, index maintenance and constraints while
            ' ReadXml fills the table, and EndLoadData turns them back on.
            _imageDS.Images.BeginLoadData()
            _imageDS.ReadXml(_settingFile, XmlReadMode.IgnoreSchema)
            _imageDS.Images.EndLoadData()
        End If
    End Sub
    Property SettingPath As String
    Public ReadOnly Property TargetFile As String
        Get
            Return _targetFile
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for an empty GUID or a failed fetch; both a cache hit and a successful
    ''' database fetch set _targetFile to the image's path in the cache folder.
    ''' </summary>
    Public Function GetImage(resourceGuid As String, connectionString As String) As Image
        GetImage = Nothing
        If resourceGuid.Length > 0 Then
            Dim imagePath As String = Path.Combine(SettingPath, "images")
            If Directory.Exists(imagePath) = False Then Directory.CreateDirectory(imagePath)

            Dim fileName As String = String.Empty
            Dim dr As ImageResourcesDataSet.ImagesRow() = _imageDS.Images.Select(String.Format("ResourceGuid='{0}'", resourceGuid))
            If dr.Count = 0 Then
                GetImage = GetImageFromDB(resourceGuid, connectionString, fileName)
                If (Not GetImage Is Nothing) Then
                    _targetFile = Path.Combine(imagePath, fileName)
                    ' The index row is added only when the bitmap was saved, so a failed save
                    ' leaves the GUID unindexed and the next call queries the database again.
                    If SaveImageToLocal(GetImage) Then AddNewRecord(resourceGuid, fileName, System.DateTime.Now)
                End If
            Else
                fileName = CStr(dr(0)("FileName"))
                _targetFile = Path.Combine(imagePath, fileName)
                ' Image.FromFile keeps the cached file locked until the returned Image is
                ' disposed.
                GetImage = Image.FromFile(_targetFile, True)
            End If
        End If
    End Function

    ''' <summary>
    ''' Writing the whole dataset and then reloading it keeps the XML file and the in-memory table
    ''' identical after each insert.
    ''' </summary>
    Private Sub AddNewRecord(ResourceGuid As String, fileName As String, lastUpdateDate As DateTime)
        Dim dr As ImageResourcesDataSet.ImagesRow

        dr = _imageDS.Images.NewImagesRow
        dr.ResourceGuid = ResourceGuid
        dr.FileName = fileName
        dr.VersionDate = lastUpdateDate
        _imageDS.Images.Rows.Add(dr)
        _imageDS.WriteXml(_settingFile)
        LoadSettings()
    End Sub

    Private Sub UpdateRecord(dr As ImageResourcesDataSet.ImagesRow, lastUpdateDate As DateTime)
        dr.VersionDate = lastUpdateDate
        _imageDS.WriteXml(_settingFile)
        LoadSettings()
    End Sub

    Private Function SaveImageToLocal(img As Image) As Boolean
        Try
            ' The image is copied into a new Bitmap and that copy is saved; any exception during
            ' the copy or save is reported as False rather than thrown.
            Using g As New Bitmap(img)
                g.Save(_targetFile)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads only the first row returned by the stored procedure; fileName is filled from its
    ''' Extension column through ByRef before the image bytes are read, and any error is shown in a
    ''' message box with Nothing returned.
    ''' </summary>
    Private Function GetImageFromDB(resourceGuid As String, connectionString As String, ByRef fileName As String) As Image
        Dim resultImage As Image = Nothing
        Dim connection As SqlConnection = New SqlConnection(connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetAnImageResource", connection)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@guid", resourceGuid))
            connection.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader
            If dr.Read Then
                Dim extension As String = dr("Extension").ToString
                fileName = BuildFileName(resourceGuid, extension)
                Dim byteArray As Byte() = CType(dr("image"), Byte())
                If Not byteArray Is Nothing Then
                    Using memoryStream As New MemoryStream(byteArray, 0, byteArray.Length)
                        memoryStream.Write(byteArray, 0, byteArray.Length)
                        ' The stream is rewound so Image.FromStream decodes from the first byte.
                        memoryStream.Position = 0
                        resultImage = Image.FromStream(memoryStream, True)
                    End Using
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed only if Open succeeded; when it fails, the state is still
            ' Closed and nothing more is done.
            If Not connection Is Nothing Then
                If connection.State = ConnectionState.Open Then
                    connection.Close()
                End If
            End If
        End Try
        Return resultImage
    End Function

    Private Function BuildFileName(resourceGuid As String, extension As String)
        ' Example: GUID abc with extension png gives the name imgabc.png.
        Return String.Format("img{0}.{1}", resourceGuid, extension)
    End Function

    ''' <summary>
    ''' Returns the new GUID as a string, or an empty string when the file is missing or the
    ''' database call fails.
    ''' </summary>
    Public Function UploadImageToDB(fileName As String, connectionString As String) As String
        Dim resourceGuid As String = String.Empty
        If File.Exists(fileName) Then
            Dim extension As String = Path.GetExtension(fileName)
            Dim originalFileName As String = Path.GetFileName(fileName)

            Using connection As SqlConnection = New SqlConnection(connectionString)
                Try
                    Dim cmd As SqlCommand = New SqlCommand("usp_AddAnImageResource", connection)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@Image", SqlDbType.VarBinary)).Value = File.ReadAllBytes(fileName)
                    cmd.Parameters.Add(New SqlParameter("@Extension", SqlDbType.NVarChar, 100)).Value = extension
                    Dim param As SqlParameter = New SqlParameter("@guid", SqlDbType.UniqueIdentifier)
                    param.Direction = ParameterDirection.Output
                    cmd.Parameters.Add(param)
                    connection.Open()
                    cmd.ExecuteNonQuery()
                    ' An output parameter's value is available only after the command has
                    ' executed; its string form becomes the cache key and part of the cached file
                    ' name.
                    resourceGuid = param.Value.ToString()
                    cmd.Dispose()
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                Finally
                    If connection.State = ConnectionState.Open Then
                        connection.Close()
                    End If
                End Try
            End Using
            If resourceGuid.Length > 0 Then
                Dim newImage As String = BuildFileName(resourceGuid, extension)
                ' The file is copied into the cache folder before the index row is written.
                Dim imagePath As String = Path.Combine(SettingPath, "images")
                ' The images folder is created on demand, just as in GetImage, so the copy has a
                ' destination.
                If Directory.Exists(imagePath) = False Then Directory.CreateDirectory(imagePath)
                _targetFile = Path.Combine(imagePath, newImage)
                ' Overwrite is True, so an existing cached file with the same name is replaced.
                System.IO.File.Copy(fileName, _targetFile, True)

                AddNewRecord(resourceGuid, newImage, System.DateTime.Now)
            End If
        Else
            MsgBox(String.Format("{0} does not exist.", fileName), MsgBoxStyle.Exclamation, "Fails to import file.")
        End If
        Return resourceGuid
    End Function
End Class
