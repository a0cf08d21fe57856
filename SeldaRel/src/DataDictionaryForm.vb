' Hosts a data dictionary viewer control (ctlDDViewer) and defers its setup from Load to the first
' timer tick, so the form is already shown while the viewer loads. The tick copies the shared
' g_connectionString into the viewer, applies the EditLevel property, switches to category view
' and restores the folder panel width that FormClosing saved to settings. The menu handlers for
' edit levels all go through ChangeView, which keeps the viewer and the menu check marks in step.
' The remaining helpers write SQL script text: lookup rows read through a stored procedure become
' INSERT statements with quoted, Unicode text literals.
Imports System.Data.SqlClient
Imports System.Text

Public Class DataDictionaryForm
    'Data members
    Private _EditLevel As DDItemView.EditLevels
    Private _UserID As Integer

    'Properties
    Public Property EditLevel() As DDItemView.EditLevels
        Get
            Return _EditLevel
        End Get
        Set(value As DDItemView.EditLevels)
            _EditLevel = value
        End Set
    End Property
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(value As Integer)
            _UserID = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the shared g_connectionString. The viewer gets a copy only in
    ''' tmrStart_Tick, so a value set after the first tick does not reach the viewer, although
    ''' BuildDDLookupScript will still use it.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return g_connectionString
        End Get
        Set(ByVal value As String)
            g_connectionString = value
        End Set
    End Property
    Public WriteOnly Property AllowCopyDataDictionary() As Boolean
        Set(ByVal value As Boolean)
            ctlDDViewer.AllowCopy = value
        End Set
    End Property

    'Form methods
    Private Sub DataDictionaryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tmrStart.Start()
        WindowState = FormWindowState.Maximized
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Appends to the caller's builder. If the query fails, a message box is shown and the lines
    ''' appended so far stay in the builder, leaving a partial script.
    ''' </summary>
    Private Sub BuildDDLookupScript(sb As StringBuilder)

        sb.AppendLine("TRUNCATE TABLE [dbo].[DD_Lookups]")
        sb.AppendLine("GO")

        Dim cn As New SqlConnection(g_connectionString)
        Dim cm As SqlCommand
        Dim dr As SqlDataReader

        Try

            cm = New SqlCommand("usp_GetAllDDItemLookups", cn)
            cm.CommandType = CommandType.StoredProcedure
            cn.Open()
            dr = cm.ExecuteReader()

            Do While dr.Read()

                ' Text columns become N'' literals with quotes doubled, so O'Brien is written as
                ' N'O''Brien'. ItemID and SortOrder are inserted unquoted, as numbers.
                sb.AppendLine(String.Format("INSERT INTO DD_Lookups VALUES ({0}, N'{1}', N'{2}', {3});",
                              dr("ItemID"), QuoteText(dr("ItemValue").ToString()), QuoteText(dr("Desc").ToString()), dr("SortOrder").ToString()))

            Loop

            dr.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly)

        Finally
            ' Runs on both the success and failure paths. The reader is closed only when the loop
            ' finishes without an exception.
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Keeps a multi-line value on one script line. CRLF is replaced before lone CR and LF, so "a"
    ''' CRLF "b" becomes "a|b" rather than "a||b".
    ''' </summary>
    Private Function BuildCategoricalValue(value As String) As String

        Dim retVal As String

        retVal = QuoteText(value)

        Do While retVal.IndexOf(vbCrLf) >= 0
            retVal = retVal.Replace(vbCrLf, "|")
        Loop

        Do While retVal.IndexOf(vbCr) >= 0
            retVal = retVal.Replace(vbCr, "|")
        Loop

        Do While retVal.IndexOf(vbLf) >= 0
            retVal = retVal.Replace(vbLf, "|")
        Loop

        Return retVal

    End Function

    ''' <summary>
    ''' Doubles each single quote for use inside a SQL literal. A Nothing value throws at IndexOf.
    ''' </summary>
    Private Function QuoteText(value As String) As String
        Dim retVal As String

        If value.IndexOf("'") >= 0 Then
            retVal = value.Replace("'", "''")
        Else
            retVal = value
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive, so only "True" and "False" map to bit literals.
    ''' Anything else, such as "true", becomes NULL.
    ''' </summary>
    Private Function TrueFalse(strValue As String) As String
        Select Case strValue
            Case "True"
                Return "1"
            Case "False"
                Return "0"
            Case Else
                Return "NULL"
        End Select
    End Function

    ''' <summary>
    ''' Runs once: the timer is stopped first so later ticks cannot repeat the setup. Load only
    ''' starts the timer, so this work happens after the form has been shown. Any exception here is
    ''' reported in a message box and the cursor is still reset.
    ''' </summary>
    Private Sub tmrStart_Tick(sender As Object, e As EventArgs) Handles tmrStart.Tick
        tmrStart.Stop()

        Me.Cursor = Cursors.WaitCursor
        Try

            ctlDDViewer.ConnectionString = g_connectionString
            ChangeView(EditLevel)
            ctlDDViewer.ViewType = DataDictionaryViewer.ViewTypes.Category

            ' Only user IDs below 5 get the Script and View menus. For every other ID these menus
            ' keep their designer visibility.
            If UserID < 5 Then
                mnuScript.Visible = True
                mnuView.Visible = True
            End If

            ctlDDViewer.FolderPanelWidth = My.Settings.DDFolderWidth

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub mnuAllToExcel_Click(sender As Object, e As EventArgs) Handles mnuAllToExcel.Click
        ctlDDViewer.AllTablesToExcel()
    End Sub

    Private Sub mnuFullControl_Click(sender As Object, e As EventArgs) Handles mnuFullControl.Click
        ChangeView(DDItemView.EditLevels.FullControl)
    End Sub

    Private Sub mnuDefinition_Click(sender As Object, e As EventArgs) Handles mnuDefinition.Click
        ChangeView(DDItemView.EditLevels.DefinitionOnly)
    End Sub

    Private Sub mnuReadOnly_Click(sender As Object, e As EventArgs) Handles mnuReadOnly.Click
        ChangeView(DDItemView.EditLevels.ReadOnly)
    End Sub

    ''' <summary>
    ''' A level that matches none of the three cases still reaches the viewer, but the menu checks
    ''' are left unchanged.
    ''' </summary>
    Private Sub ChangeView(editLevel As DDItemView.EditLevels)
        ctlDDViewer.EditLevel = editLevel

        Select Case editLevel
            Case DDItemView.EditLevels.DefinitionOnly
                mnuFullControl.Checked = False
                mnuDefinition.Checked = True
                mnuReadOnly.Checked = False

            Case DDItemView.EditLevels.FullControl
                mnuFullControl.Checked = True
                mnuDefinition.Checked = False
                mnuReadOnly.Checked = False

            Case DDItemView.EditLevels.ReadOnly
                mnuFullControl.Checked = False
                mnuDefinition.Checked = False
                mnuReadOnly.Checked = True

        End Select

        Invalidate()

    End Sub

    ''' <summary>
    ''' Saving here is what lets the next start-up restore the same panel width in tmrStart_Tick.
    ''' </summary>
    Private Sub DataDictionaryForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.DDFolderWidth = ctlDDViewer.FolderPanelWidth
        My.Settings.Save()
    End Sub
End Class
