' Copies case report form definitions from the production database into the database behind
' g_ConnectionString, using stored procedures on both sides. Sync walks every CRF the source lists
' and asks IsSourceUpdated whether the target copy is older or absent. For each such CRF, SyncACRF
' writes its header, form types, page settings and form-page links. Form-type rows add their case
' type IDs to the shared _caseTypes list as they pass through. Once at least one CRF has been
' synced, the whole data dictionary and page layouts are reloaded and each collected case type is
' copied. Each database call opens its own short-lived connection and reports an exception in a
' message box, so most failures let the run go on.
Imports System.Data.SqlClient

''' <summary>
''' Holds the two connection strings and the tables read during one run. Sync must run first,
''' because it sets both connection strings that every other method opens connections with.
''' </summary>
Public Class CRFSync

    ''' <summary>
    ''' Set at the start of Sync. Every read from the source database, including the dictionary,
    ''' form and page reads, uses it.
    ''' </summary>
    Private _sourceConnectionString As String
    ''' <summary>
    ''' The IsSourceUpdated check and every write go to this database.
    ''' </summary>
    Private _targetConnectionString As String
    ''' <summary>
    ''' Each of these tables is cleared before its read, so it holds a value only after a
    ''' successful fill.
    ''' </summary>
    Private _formTypes As DataTable
    ''' <summary>
    ''' Filled by GetDDItems with every dictionary item row from the source and read only by
    ''' UpdateDDItems.
    ''' </summary>
    Private _ddItems As DataTable
    Private _ddLookups As DataTable
    Private _pageLayouts As DataTable
    ''' <summary>
    ''' Holds the page rows of the CRF currently being synced. GetFormPages replaces it once per
    ''' CRF, and UpdateFormPages reads it right after.
    ''' </summary>
    Private _formPages As DataTable
    ''' <summary>
    ''' Collects distinct case type IDs seen in form-type rows across all CRFs synced in one run.
    ''' Nothing in this class clears it, so a second Sync on the same instance still holds the IDs
    ''' from the first.
    ''' </summary>
    Private ReadOnly _caseTypes As List(Of Integer) = New List(Of Integer)

    Public Sub Sync()
        ' The source is always the production database. The target is the program's current
        ' connection string, so when both point to production, the run compares production with
        ' itself.
        _sourceConnectionString = GetConnectionString(CSPSMain.DatabaseTypes.Prod)
        _targetConnectionString = g_ConnectionString

        ' Stays False unless at least one CRF reached SyncACRF. It gates the dictionary reload and
        ' the case type copy below.
        Dim hasUpdate As Boolean
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetCRFs", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }

                Using sqlCommand = cmd
                    ' The source connection and reader stay open for the whole loop. Every nested
                    ' call opens its own separate connection, so the reader is not disturbed while
                    ' each CRF is synced.
                    connection.Open()
                    Dim dataReader = sqlCommand.ExecuteReader
                    Do While dataReader.Read
                        ' Example: the source row has LastUpdateDate 10:00:05 and the target holds
                        ' 10:00:01, so the target is older and the CRF is synced. If the target
                        ' held 10:00:06, it would be skipped.
                        Dim sourceUpdated = IsSourceUpdated(CInt(dataReader("ID")), CDate(dataReader("LastUpdateDate")))
                        If (sourceUpdated) Then
                            SyncACRF(CInt(dataReader("ID")), dataReader("Name").ToString(), dataReader("Version").ToString(), CDate(dataReader("LastUpdateDate")))
                            ' Set once SyncACRF returns, whether or not its write succeeded,
                            ' because SyncACRF shows its own errors instead of raising them.
                            hasUpdate = True
                        End If
                    Loop

                    dataReader.Close()
                End Using

            Catch ex As Exception
                ' An exception here ends the loop, and CRFs after the failing one are not visited.
                ' Those already synced stay written, and hasUpdate keeps its value, so the
                ' dictionary step below still runs if any CRF got through.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using

        If (hasUpdate) Then
            DownloadDataDictionary()

            ' Runs after DownloadDataDictionary. It covers every case type recorded by
            ' UpdateFormTypes for the CRFs synced in this run.
            For Each caseType As Integer In _caseTypes
                SyncCaseType(caseType)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the target's copy of one CRF and reports True when the target has no row for that ID,
    ''' or its LastUpdateDate is earlier than the source's.
    ''' </summary>
    Private Function IsSourceUpdated(crfID As Integer, lastUpdateDate As Date) As Boolean
        ' Defaults to True, so a missing target row, or an exception in the read, makes the CRF
        ' count as updated and get synced.
        IsSourceUpdated = True

        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetCRFByID", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }

                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@ID", crfID))

                    connection.Open()
                    Dim dataReader = sqlCommand.ExecuteReader
                    ' Only the first returned row is compared. The stored date must be at least
                    ' the source date for the CRF to be skipped.
                    If dataReader.Read AndAlso dataReader("LastUpdateDate") >= lastUpdateDate Then
                        IsSourceUpdated = False
                    End If

                    dataReader.Close()
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Upserts the CRF header in the target. Only when that write succeeds does it copy the form
    ''' types and page settings, then replace the CRF's form-page links.
    ''' </summary>
    Private Sub SyncACRF(crfID As Integer, name As String, version As String, lastUpdateDate As Date)
        Dim updated As Boolean
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_AddOrUpdateCRF", connection) With {
                        .CommandType = CommandType.StoredProcedure
                    }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@ID", crfID))
                    sqlCommand.Parameters.Add(New SqlParameter("@Name", name))
                    sqlCommand.Parameters.Add(New SqlParameter("@Version", version))
                    ' The target stores the source date plus one second. Example: a source date of
                    ' 10:00:00 is stored as 10:00:01, and the next run compares 10:00:01 >=
                    ' 10:00:00, finds the target current and skips the CRF until the source date
                    ' moves past 10:00:01.
                    sqlCommand.Parameters.Add(New SqlParameter("@LastUpdateDate", lastUpdateDate.AddSeconds(1)))

                    connection.Open()
                    sqlCommand.ExecuteNonQuery()
                End Using

                ' Reached only after ExecuteNonQuery returns, so any failure in opening or
                ' executing leaves updated False, and the steps below are skipped for this CRF.
                updated = True
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using

        ' Order matters. Form types are written and case types collected first, then GetFormPages
        ' fills _formPages, which UpdateFormPages consumes immediately, before the next CRF
        ' replaces it.
        If (updated) Then
            UpdateCRFFormSettings(crfID)
            GetFormPages(crfID)
            UpdateFormPages(crfID)
        End If
    End Sub

    ''' <summary>
    ''' Copies the CRF's form types to the target, then, for each page and language pair the source
    ''' lists for the CRF, copies that page's settings.
    ''' </summary>
    Private Sub UpdateCRFFormSettings(crfID As Integer)
        ' Fills _formTypes from the source. UpdateFormTypes then writes those rows and records
        ' their case types.
        GetFormTypesByCRFType(crfID, _sourceConnectionString)
        UpdateFormTypes()

        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetCRFPages", connection) With {
                .CommandType = CommandType.StoredProcedure
            }

                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CRFID", crfID))

                    connection.Open()
                    Dim dataReader = sqlCommand.ExecuteReader
                    Do While dataReader.Read
                        ' Called once per page and language row returned. Each call opens its own
                        ' source and target connections, so a CRF with 20 such rows makes 40
                        ' further connections.
                        SyncPageSetting(dataReader("PageID"), dataReader("languageID"))
                    Loop

                    dataReader.Close()
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads all form-type rows for one CRF into _formTypes, using the connection string passed in
    ''' rather than the field.
    ''' </summary>
    Private Sub GetFormTypesByCRFType(crfID As Integer, sourceConnectionString As String)
        ' Resetting first means a failed read leaves Nothing. Without this, UpdateFormTypes would
        ' re-upload the previous CRF's form types and record their case types again.
        _formTypes = Nothing
        Using connection = New SqlConnection(sourceConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_GetFormTypesByCRFType", connection) With {
                .CommandType = CommandType.StoredProcedure
            }

                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CRFID", crfID))
                    connection.Open()

                    Dim adapter = New SqlDataAdapter(sqlCommand)
                    Dim ds As New DataSet
                    adapter.Fill(ds)
                    ' Only the first result set is kept. A procedure that returns no result set
                    ' leaves _formTypes as Nothing.
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                        _formTypes = ds.Tables(0)
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes each form-type row to the target and records its case type. The CInt, CBool and CDate
    ''' conversions run outside any Try here, so a DBNull in one of those columns throws up through
    ''' UpdateCRFFormSettings and SyncACRF to the Try in Sync, which ends the CRF loop.
    ''' </summary>
    Private Sub UpdateFormTypes()
        If _formTypes IsNot Nothing Then
            For Each dr As DataRow In _formTypes.Rows
                Dim formTypeID = CInt(dr("FormTypeID"))
                Dim caseTypeID = CInt(dr("CaseTypeID"))
                Dim formName = dr("FormName").ToString
                Dim formLabel = dr("FormLabel").ToString
                Dim objectName = dr("ObjectName").ToString
                Dim formNS = dr("FormNS").ToString
                Dim formDef = dr("FormDef").ToString
                Dim sortOrder = CInt(dr("SortOrder"))
                Dim allowMultiple = CBool(dr("AllowMultiple"))
                Dim formNameSpace = dr("Namespaces").ToString
                Dim formSettings = dr("formSettings").ToString
                Dim expiryDate = CDate(dr("ExpiryDate"))
                Dim mutations = dr("Mutations").ToString
                Dim crfID = CInt(dr("CRFID"))
                Dim timing = dr("Timing").ToString
                Dim timingZh = dr("TimingZh").ToString

                ' One target connection per row. A failed write is shown by UploadFormSetting, and
                ' the loop continues with the next row.
                UploadFormSetting(formTypeID, caseTypeID, formName, formLabel, objectName, formNS, formDef, sortOrder,
                                     allowMultiple, formNameSpace, formSettings, expiryDate, mutations, crfID, timing, timingZh)

                ' Keeps the list free of duplicates. Example: rows with case types 3, 3 and 5
                ' leave the list holding 3 and 5, so each case type is synced once.
                If Not _caseTypes.Exists(Function(x) x = caseTypeID) Then
                    _caseTypes.Add(caseTypeID)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Upserts one form type in the target through usp_UpdateFormType, passing every column read by
    ''' UpdateFormTypes as its own parameter.
    ''' </summary>
    Private Sub UploadFormSetting(formTypeID As Integer, caseTypeID As Integer, formName As String, formLabel As String, objectName As String,
                               formNS As String, formDef As String, sortOrder As Integer, allowMultiple As Boolean, formNameSpace As String,
                               formSettings As String, expiryDate As Date, mutations As String, crfID As Integer, timing As String, timingZh As String)
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_UpdateFormType", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }

                Using sqlcommand = cmd
                    sqlcommand.Parameters.Add(New SqlParameter("@FormTypeID", formTypeID))
                    sqlcommand.Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
                    sqlcommand.Parameters.Add(New SqlParameter("@FormName", formName))
                    sqlcommand.Parameters.Add(New SqlParameter("@FormLabel", formLabel))
                    sqlcommand.Parameters.Add(New SqlParameter("@ObjectName", objectName))
                    sqlcommand.Parameters.Add(New SqlParameter("@FormNS", formNS))
                    sqlcommand.Parameters.Add(New SqlParameter("@FormDef", formDef))
                    sqlcommand.Parameters.Add(New SqlParameter("@SortOrder", sortOrder))
                    sqlcommand.Parameters.Add(New SqlParameter("@AllowMultiple", allowMultiple))
                    ' Each form type written here is sent as active, whatever its state in the
                    ' source.
                    sqlcommand.Parameters.Add(New SqlParameter("@RowIsActive", True))
                    sqlcommand.Parameters.Add(New SqlParameter("@Namespaces", formNameSpace))
                    sqlcommand.Parameters.Add(New SqlParameter("@formSettings", formSettings))
                    sqlcommand.Parameters.Add(New SqlParameter("@ExpiryDate", expiryDate))
                    ' The procedure parameter is named @Mutation, while the value comes from the
                    ' Mutations column.
                    sqlcommand.Parameters.Add(New SqlParameter("@Mutation", mutations))
                    sqlcommand.Parameters.Add(New SqlParameter("@CRFID", crfID))
                    sqlcommand.Parameters.Add(New SqlParameter("@timing", timing))
                    sqlcommand.Parameters.Add(New SqlParameter("@timingZh", timingZh))

                    connection.Open()
                    sqlcommand.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads one page's settings for one language from the source and writes them to the target.
    ''' Only the first row returned is used, and when no row comes back, nothing is written.
    ''' </summary>
    Private Sub SyncPageSetting(pageID As Integer, languageID As Integer)
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetPageSettingsByPageID", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@PageID", pageID))
                    sqlCommand.Parameters.Add(New SqlParameter("@LanguageID", languageID))

                    connection.Open()
                    Dim dataReader = sqlCommand.ExecuteReader
                    If dataReader.Read Then
                        UpdateAPageSetting(pageID, languageID, dataReader("pageName").ToString(),
                                                dataReader("folder").ToString(), dataReader("pageSetting").ToString())
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes one page and language setting to the target through usp_UpdatePageSettings. Errors
    ''' are shown, and the caller's loop goes on.
    ''' </summary>
    Private Sub UpdateAPageSetting(pageID As Integer, languageID As Integer, pageName As String, folder As String, pageSettings As String)
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_UpdatePageSettings", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@PageID", pageID))
                    sqlCommand.Parameters.Add(New SqlParameter("@LanguageID", languageID))
                    sqlCommand.Parameters.Add(New SqlParameter("@pageName", pageName))
                    sqlCommand.Parameters.Add(New SqlParameter("@folder", folder))
                    sqlCommand.Parameters.Add(New SqlParameter("@pageSetting", pageSettings))

                    connection.Open()
                    sqlCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Called once per Sync, after all CRFs, and only when at least one CRF was synced. It replaces
    ''' the target's dictionary items, lookups and page layouts with the full source sets.
    ''' </summary>
    Private Sub DownloadDataDictionary()
        ' Every read runs before cleaning. If any read fails, cleaning and all updates are skipped,
        ' so the working dictionary keeps its current rows.
        _ddItems = Nothing
        ' Without these resets, tables left from an earlier Sync on the same instance would pass
        ' the check below even when this run's read failed.
        _ddLookups = Nothing
        _pageLayouts = Nothing
        GetDDItems()
        GetDDLookups()
        GetPageLayouts()
        ' A read that succeeds with zero rows still sets its table, so the check passes, cleaning
        ' runs, and nothing is added back for that set.
        If _ddItems Is Nothing OrElse _ddLookups Is Nothing OrElse _pageLayouts Is Nothing Then
            Return
        End If
        ' CleanDictionary reports no result, so the three updates below run even if its call
        ' raised and was shown as a message.
        CleanDictionary()

        ' Each update inserts row by row over its own connection, so a failed row is reported and
        ' skipped without stopping the rest.
        UpdateDDItems()
        UpdateDDLookups()
        UpdatePageLayouts()
    End Sub

    ''' <summary>
    ''' Runs usp_CleanDataDictionary on the target with no parameters. What it removes is decided by
    ''' the procedure.
    ''' </summary>
    Private Sub CleanDictionary()
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_CleanDataDictionary", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    connection.Open()
                    sqlCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    '' get all the dd items from the source database

    Private Sub GetDDItems()
        ' Unlike GetFormPages, this does not reset _ddItems. DownloadDataDictionary does that
        ' before calling it.
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetAllDDItems", connection) With {
                .CommandType = CommandType.StoredProcedure
            }

                Using sqlCommand = cmd
                    connection.Open()

                    Dim adapter = New SqlDataAdapter(sqlCommand)
                    Dim ds As New DataSet
                    adapter.Fill(ds)
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                        _ddItems = ds.Tables(0)
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub


    '' get all dd lookups from the source database

    Private Sub GetDDLookups()
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetAllDDItemLookups", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }

                Using sqlCommand = cmd
                    connection.Open()

                    Dim adapter = New SqlDataAdapter(sqlCommand)
                    Dim ds As New DataSet
                    adapter.Fill(ds)
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                        _ddLookups = ds.Tables(0)
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    '' update dd items to target database

    Private Sub UpdateDDItems()
        ' Inserts every source dictionary item into the target, one connection and one
        ' usp_AddDDItem call per row.
        If _ddItems IsNot Nothing Then
            For Each dr As DataRow In _ddItems.Rows
                Using connection = New SqlConnection(_targetConnectionString)
                    Try
                        Dim cmd As New SqlCommand("usp_AddDDItem", connection) With {
                            .CommandType = CommandType.StoredProcedure
                        }
                        Using sqlCommand = cmd
                            ' Column values are passed as read, with no conversion, so a DBNull in
                            ' the source row goes to the procedure as SQL NULL.
                            sqlCommand.Parameters.Add(New SqlParameter("@ID", dr("ID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Name", dr("Name")))
                            sqlCommand.Parameters.Add(New SqlParameter("@CategoryID", dr("CategoryID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ControlName", dr("ControlName")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DataField", dr("DataField")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Desc", dr("Desc")))
                            sqlCommand.Parameters.Add(New SqlParameter("@CatAbbrev", dr("CatAbbrev")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DBTable", dr("DBTable")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DBColumn", dr("DBColumn")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Definition", dr("Definition")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DataType", dr("DataType")))
                            sqlCommand.Parameters.Add(New SqlParameter("@MinValue", dr("MinValue")))
                            sqlCommand.Parameters.Add(New SqlParameter("@MaxValue", dr("MaxValue")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ValueSelections", dr("ValueSelections")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ParentField", dr("ParentField")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ParentValue", dr("ParentValue")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Comments", dr("Comments")))
                            sqlCommand.Parameters.Add(New SqlParameter("@CCode", dr("CCode")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ICD10", dr("ICD10")))
                            sqlCommand.Parameters.Add(New SqlParameter("@L1CatID", dr("L1CatID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@MaxLength", dr("MaxLength")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Format", dr("Format")))
                            sqlCommand.Parameters.Add(New SqlParameter("@NormalValueRange", dr("NormalValueRange")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Units", dr("Units")))
                            sqlCommand.Parameters.Add(New SqlParameter("@BusinessRules", dr("BusinessRules")))

                            connection.Open()
                            sqlCommand.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Finally
                        connection.Close()
                    End Try
                End Using
            Next
        End If
    End Sub

    '' update dd lookup items to target database

    Private Sub UpdateDDLookups()
        ' Inserts every source lookup row into the target through usp_AddDDLookupItem, one
        ' connection per row. Values are passed as read.
        If _ddLookups IsNot Nothing Then
            For Each dr As DataRow In _ddLookups.Rows
                Using connection = New SqlConnection(_targetConnectionString)
                    Try
                        Dim cmd As New SqlCommand("usp_AddDDLookupItem", connection) With {
                                .CommandType = CommandType.StoredProcedure
                            }
                        Using sqlCommand = cmd
                            sqlCommand.Parameters.Add(New SqlParameter("@ItemID", dr("ItemID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ItemValue", dr("ItemValue")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Desc", dr("Desc")))
                            sqlCommand.Parameters.Add(New SqlParameter("@SortOrder", dr("SortOrder")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ICD10", dr("ICD10")))

                            connection.Open()
                            sqlCommand.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Finally
                        connection.Close()
                    End Try
                End Using
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reads one case type from the source and, when a row exists, copies it to the target. A
    ''' DBNull in RowIsActive or CRFID makes the conversion throw inside the Try, so it is shown and
    ''' that case type is skipped.
    ''' </summary>
    Private Sub SyncCaseType(caseTypeID As Integer)
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetCaseTypeByID", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))

                    connection.Open()
                    Dim dataReader = sqlCommand.ExecuteReader
                    If dataReader.Read Then
                        UploadCaseType(caseTypeID, dataReader("CaseTypeName").ToString, dataReader("ShortName").ToString, CBool(dataReader("RowIsActive")),
                                      dataReader("FileNoPrefix").ToString, dataReader("CaseTypeNameZh").ToString, CInt(dataReader("CRFID")))
                    End If
                    dataReader.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Upserts one case type in the target, including its active flag as read from the source.
    ''' </summary>
    Private Sub UploadCaseType(caseTypeID As Integer, caseTypeName As String, shortName As String, rowIsActive As Boolean, fileNoPrefix As String, caseTypeNameZh As String, crfID As Integer)
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd As New SqlCommand("usp_AddOrUpdateCaseType", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CaseTypeID", caseTypeID))
                    sqlCommand.Parameters.Add(New SqlParameter("@CaseTypeName", caseTypeName))
                    sqlCommand.Parameters.Add(New SqlParameter("@ShortName", shortName))
                    sqlCommand.Parameters.Add(New SqlParameter("@RowIsActive", rowIsActive))
                    sqlCommand.Parameters.Add(New SqlParameter("@FileNoPrefix", fileNoPrefix))
                    sqlCommand.Parameters.Add(New SqlParameter("@CaseTypeNameZh", caseTypeNameZh))
                    sqlCommand.Parameters.Add(New SqlParameter("@CRFID", crfID))

                    connection.Open()
                    sqlCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub


    '' get dd page layouts from the source database

    Private Sub GetPageLayouts()
        ' Fills _pageLayouts with every page layout row from the source. The field is reset by
        ' DownloadDataDictionary, not here.
        Using connection = New SqlConnection(_sourceConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_GetAllPageLayouts", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }

                Using sqlCommand = cmd
                    connection.Open()

                    Dim adapter = New SqlDataAdapter(sqlCommand)
                    Dim ds As New DataSet
                    adapter.Fill(ds)
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                        _pageLayouts = ds.Tables(0)
                    End If
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Inserts every source page layout row into the target through usp_InsertDDPageLayoutItem,
    ''' passing column values as read, one connection per row.
    ''' </summary>
    Private Sub UpdatePageLayouts()
        If _pageLayouts IsNot Nothing Then
            For Each dr As DataRow In _pageLayouts.Rows
                Using connection = New SqlConnection(_targetConnectionString)
                    Try
                        Dim cmd As New SqlCommand("usp_InsertDDPageLayoutItem", connection) With {
                        .CommandType = CommandType.StoredProcedure
                    }
                        Using sqlCommand = cmd
                            sqlCommand.Parameters.Add(New SqlParameter("@PageID", dr("PageID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DataCategory", dr("DataCategory")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DDItemID", dr("DDItemID")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Code", dr("Code")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Locations", dr("Locations")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Attributes", dr("Attributes")))
                            sqlCommand.Parameters.Add(New SqlParameter("@Caption", dr("Caption")))
                            sqlCommand.Parameters.Add(New SqlParameter("@CaptionLocation", dr("CaptionLocation")))
                            sqlCommand.Parameters.Add(New SqlParameter("@CaptionAttributes", dr("CaptionAttributes")))
                            sqlCommand.Parameters.Add(New SqlParameter("@SortOrder", dr("SortOrder")))
                            sqlCommand.Parameters.Add(New SqlParameter("@ControlName", dr("ControlName")))
                            sqlCommand.Parameters.Add(New SqlParameter("@DataFieldName", dr("DataFieldName")))

                            connection.Open()
                            sqlCommand.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Finally
                        connection.Close()
                    End Try
                End Using
            Next
        End If
    End Sub

    '' get form pages from the source database

    Private Sub GetFormPages(crfID As Integer)
        ' Without this reset, a failed read would leave the previous CRF's pages, and
        ' UpdateFormPages would delete this CRF's pages and insert those instead.
        _formPages = Nothing
        Using connection = New SqlConnection(_sourceConnectionString)
            Try

                Dim cmd As New SqlCommand("usp_GetFormPagesByCRFType", connection) With {
                        .CommandType = CommandType.StoredProcedure
                    }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CRFID", crfID))

                    connection.Open()

                    Dim adapter = New SqlDataAdapter(sqlCommand)
                    Dim ds As New DataSet
                    adapter.Fill(ds)
                    If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                        _formPages = ds.Tables(0)
                    End If
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

    '' update form pages to target database

    Private Sub UpdateFormPages(crfID As Integer)
        ' Pages are re-added only when the delete succeeded, so a failed delete leaves the old set
        ' in place. If _formPages is Nothing, nothing is deleted or added.
        If (_formPages IsNot Nothing AndAlso ClearFormPagesOfCRF(crfID)) Then
            ' The CInt conversions run outside any Try, so a DBNull in one of these columns throws
            ' up to the Try in Sync, after this CRF's old pages were already deleted.
            For Each dr As DataRow In _formPages.Rows
                AddFormPage(CInt(dr("FormTypeID")), CInt(dr("PageID")), CInt(dr("SortOrder")))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Deletes every form-page link of one CRF in the target. Its result is the guard that
    ''' UpdateFormPages checks before re-adding pages.
    ''' </summary>
    Private Function ClearFormPagesOfCRF(crfID As Integer) As Boolean
        Using connection = New SqlConnection(_targetConnectionString)
            Try
                Dim cmd = New SqlCommand("usp_DeleteFormPagesByCRFType", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@CRFID", crfID))

                    connection.Open()
                    sqlCommand.ExecuteNonQuery()

                    ' This is reached only after ExecuteNonQuery returns. Any exception leaves the
                    ' result False and is shown as a message, like the other methods here.
                    ClearFormPagesOfCRF = True
                End Using

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Inserts one form-page link from the form type, page and sort order alone. The CRF is not
    ''' passed to the procedure.
    ''' </summary>
    Private Sub AddFormPage(formTypeID As Integer, pageID As Integer, sortOrder As Integer)
        Using connection = New SqlConnection(_targetConnectionString)
            ' Errors here are shown as a message. A page that fails to insert is skipped
            ' and the caller's loop goes on.
            Try
                Dim cmd As New SqlCommand("usp_AddFormPage", connection) With {
                    .CommandType = CommandType.StoredProcedure
                }
                Using sqlCommand = cmd
                    sqlCommand.Parameters.Add(New SqlParameter("@FormTypeID", formTypeID))
                    sqlCommand.Parameters.Add(New SqlParameter("@PageID", pageID))
                    sqlCommand.Parameters.Add(New SqlParameter("@SortOrder", sortOrder))

                    connection.Open()
                    sqlCommand.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                connection.Close()
            End Try
        End Using
    End Sub

End Class
