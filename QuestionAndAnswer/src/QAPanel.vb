Imports System.Data.SqlClient
Imports PtDataAdaptor

''' <summary>
''' The Q&amp;A side panel of a data form: one QAQuestionItem per question asked about the form,
''' and a button that asks a new one through NewQuestionDialog.
''' </summary>
Public Class QAPanel
    ''' <summary>
    ''' The form ID and page number are stored by Open and later used by AddQuestion to save new
    ''' questions against this form and page.
    ''' </summary>
    Private _formID As Integer
    Private _pageNum As Integer
    ''' <summary>
    ''' Open replaces this with a UID built from the user XML. Its UserName and UserID go into each
    ''' question item and into each saved question.
    ''' </summary>
    Private _uid As New UID()

    Public Property FormTypeID As Short
    Public Property LanguageID As Short

    Public ReadOnly Property HasQuestion As Boolean
        Get
            ' This counts the controls in the flow panel, so it is False before Open and when the
            ' form has no questions.
            Return flpQuestions.Controls.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Shows the questions of the form. userInfo is the UID XML of the user who answers or asks.
    ''' </summary>
    Public Sub Open(formID As Integer, pageNum As Integer, userInfo As String, connectionString As String)
        _formID = formID
        _pageNum = pageNum
        _uid = New UID(userInfo)
        ' The value is written to the module-level field, so AddQuestion and other code in this
        ' assembly that reads the field use this connection.
        _connectionString = connectionString

        ' Disposing a control removes it from its parent's Controls, so index 0 moves on to the
        ' next item until the collection is empty.
        While flpQuestions.Controls.Count > 0
            flpQuestions.Controls(0).Dispose()
        End While
        Dim conn As New SqlConnection(_connectionString)
        Try
            Dim comm As New SqlCommand("usp_GetFormQuestions", conn)
            comm.CommandType = CommandType.StoredProcedure
            comm.Parameters.Add(New SqlParameter("@FormID", formID))
            conn.Open()
            Dim questions As New List(Of KeyValuePair(Of Integer, String))
            Using dr As SqlDataReader = comm.ExecuteReader()
                While dr.Read
                    ' The pairs keep the order in which the procedure returns the rows, and the
                    ' items are created in that order.
                    questions.Add(New KeyValuePair(Of Integer, String)(CInt(dr("QuestionID")), dr("CategoryName").ToString()))
                End While
            End Using
            comm.Dispose()
            conn.Close()
            ' Each item reads its own thread, so the list is read to the end first.
            For Each q In questions
                AddQuestionItem(q.Key, q.Value)
            Next
        Catch ex As Exception
            ' Errors go to a message box and are not rethrown. Any items added before the failure
            ' stay in the panel.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try
    End Sub

    Private Sub AddQuestionItem(questionID As Integer, category As String)
        ' The width is 6 pixels narrower than the panel's client area, the same allowance the
        ' resize handler uses.
        Dim item As New QAQuestionItem With {
            .QuestionID = questionID,
            .Category = category,
            .UserName = _uid.UserName,
            .UserID = _uid.UserID,
            .Width = flpQuestions.ClientSize.Width - 6}
        ' The item is added to the panel first, then loads its answers, then sizes itself to them;
        ' the sizing must follow the load.
        flpQuestions.Controls.Add(item)
        item.PopulateAnswers()
        item.PerformAutoSize()
    End Sub

    ''' <summary>
    ''' Saves the question and returns its new ID, or 0 when nothing was saved.
    ''' </summary>
    Private Function AddQuestion(categoryID As Short, question As String) As Integer
        ' This stays 0 when the procedure returns no row or an error occurs, and the caller reads
        ' 0 as nothing saved.
        Dim questionID As Integer
        Dim conn As New SqlConnection(_connectionString)
        Try
            Dim comm As New SqlCommand("usp_AddQuestion", conn)
            comm.CommandType = CommandType.StoredProcedure
            comm.Parameters.Add(New SqlParameter("@FormID", _formID))
            comm.Parameters.Add(New SqlParameter("@PageNum", _pageNum))
            comm.Parameters.Add(New SqlParameter("@CategoryID", categoryID))
            comm.Parameters.Add(New SqlParameter("@Question", question))
            comm.Parameters.Add(New SqlParameter("@UserID", _uid.UserID))
            conn.Open()
            Using dr As SqlDataReader = comm.ExecuteReader()
                ' The new ID is taken from the first column of the first row the procedure
                ' returns.
                If dr.Read() Then questionID = CInt(dr(0))
            End Using
            comm.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try
        Return questionID
    End Function

    Private Sub btnNewQuestion_Click(sender As Object, e As EventArgs) Handles btnNewQuestion.Click
        ' The dialog is disposed when the Using block ends, so its CategoryID, Question and
        ' Category are read inside the block.
        Using dlg As New NewQuestionDialog With {.FormTypeID = FormTypeID, .LanguageID = LanguageID, .PageNum = CShort(_pageNum)}
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Dim questionID As Integer = AddQuestion(dlg.CategoryID, dlg.Question)
                ' AddQuestion returns 0 on failure, so only a saved question gets an item.
                If questionID > 0 Then
                    AddQuestionItem(questionID, dlg.Category)
                    ' The new item is the last control in the panel, so this scrolls it into view.
                    flpQuestions.ScrollControlIntoView(flpQuestions.Controls(flpQuestions.Controls.Count - 1))
                End If
            End If
        End Using
    End Sub

    Private Sub flpQuestions_ClientSizeChanged(sender As Object, e As EventArgs) Handles flpQuestions.ClientSizeChanged
        ' Each control in flpQuestions is cast to QAQuestionItem, so the panel must hold only
        ' question items.
        For Each item As QAQuestionItem In flpQuestions.Controls
            item.Width = flpQuestions.ClientSize.Width - 6
        Next
    End Sub
End Class
