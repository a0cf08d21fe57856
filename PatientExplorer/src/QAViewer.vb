' Lists questions for the current user in a grid and opens the selected form through a
' PTFormAdaptor. Populate chooses a stored procedure from the three radio buttons, binds the first
' result table to dgvQA and returns its row count, and changing the selection runs it again.
' Double-clicking a row opens that row's FormID, and a successful open refreshes the list.
' UserInfo must be set before Populate, because the query passes the user ID parsed there.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PtDataAdaptor
Imports DalviZo

Public Class QAViewer

#Region "Properties"
    ''' <summary>
    ''' Writes the shared g_ConnectionString, which both Populate and the adaptor read.
    ''' </summary>
    Public WriteOnly Property ConnectionString As String
        Set(value As String)
            g_ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the adaptor on first use. It keeps the parsed user both locally in _uid and in the
    ''' adaptor's shared user record, and turns data review off for forms opened from this viewer.
    ''' </summary>
    Public WriteOnly Property UserInfo As String
        Set(value As String)

            If _formAdaptor Is Nothing Then
                _formAdaptor = New PTFormAdaptor() With {.LanguageID = g_LanguageID}
            End If

            If _uid Is Nothing Then
                _uid = New UID(value)
            Else
                _uid.Parse(value)
            End If

            _formAdaptor.UserInfo = value

            _formAdaptor.DataReview = False
        End Set
    End Property

    Dim _numNotAnswer As Integer
    Public Property NumberNotAnswer As Integer
        Get
            Return _numNotAnswer
        End Get
        Set(value As Integer)
            _numNotAnswer = value
        End Set
    End Property

#End Region

    Dim _formAdaptor As PTFormAdaptor
    Dim _uid As UID
    Public Function Populate() As Integer
        If _formAdaptor Is Nothing Then
            _formAdaptor = New PTFormAdaptor() With {.LanguageID = g_LanguageID}
        End If

        ' An empty connection string returns 0 without querying; the adaptor itself rejects
        ' strings of ten characters or fewer.
        If g_ConnectionString.Length <= 0 Then
            Return 0
        End If

        ' Not-answered questions are the default when neither the Answered button nor the All
        ' button is checked.
        Dim storeProc As String = "usp_GetNotAnsweredQuestions"
        If rbtnAnswered.Checked Then
            storeProc = "usp_GetAnsweredQuestions"
        ElseIf rbtnAllQuestions.Checked Then
            storeProc = "usp_GetAllQuestions"
        End If

        ' The grid is hidden and unbound during the query. On an error it stays hidden and
        ' Populate returns 0.
        dgvQA.Visible = False
        dgvQA.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Using cn As SqlConnection = New SqlConnection(g_ConnectionString)

            Try
                Dim cmd As SqlCommand = New SqlCommand(storeProc, cn) With {.CommandType = CommandType.StoredProcedure}
                With cmd
                    .Parameters.Add(New SqlParameter("@CurrentUserID", _uid.UserID))
                End With

                cn.Open()

                Dim adapter As SqlDataAdapter = New SqlDataAdapter(cmd)
                Dim ds As DataSet = New DataSet

                adapter.Fill(ds)
                dgvQA.DataSource = ds.Tables(0)

                Populate = ds.Tables(0).Rows.Count
                dgvQA.AutoResizeColumns()
                dgvQA.Visible = True

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                cn.Close()
                Me.Cursor = Cursors.Default

            End Try
        End Using
    End Function

    ''' <summary>
    ''' Handles all three buttons. Only the button that becomes checked reloads, so one switch
    ''' triggers a single query rather than two.
    ''' </summary>
    Private Sub rbtnNotAnswer_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnNotAnswer.CheckedChanged, rbtnAllQuestions.CheckedChanged, rbtnAnswered.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            Populate()
        End If
    End Sub

    Private Sub OpenForm()
        If dgvQA.CurrentRow Is Nothing OrElse dgvQA.CurrentRow.Index < 0 Then
            Return
        End If

        If dgvQA.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' Reads FormID from the bound DataRowView, so each of the three procedures must return a
        ' FormID column.
        Dim formID As Integer = CType(CType(dgvQA.CurrentRow.DataBoundItem, DataRowView).Row("FormID"), Integer)

        Me.Cursor = Cursors.WaitCursor
        _formAdaptor.LanguageID = g_LanguageID
        _formAdaptor.Open(formID)

        ' Only a successful open reloads the list; OtherFailure shows nothing here.
        Select Case _formAdaptor.OpenResult
            Case PTFormAdaptor.FormOpenResults.NoAccessPermission
                MsgBox(My.Resources.B023, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

            Case PTFormAdaptor.FormOpenResults.Succeed
                Populate()
            Case PTFormAdaptor.FormOpenResults.OtherFailure
        End Select

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub dgvQA_DoubleClick(sender As Object, e As EventArgs) Handles dgvQA.DoubleClick
        OpenForm()
    End Sub
End Class
