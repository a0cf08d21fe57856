''' <summary>
''' A user control that shows one question's conversation as a vertical stack of ChatBox balloons
''' inside FlowLayoutPanel1 and lets the current user post replies from txtChat. PopulateAnswers
''' reads the stored answers, and AddAConversation first saves a typed reply through AddAnswer. Both
''' then go through AddAChatItem, which builds, places and scrolls to each balloon. The first
''' balloon added to an empty panel sets the question owner. That owner then decides the side of
''' each later balloon and the answer type sent to the database. LayoutChats keeps balloon widths
''' matched to the panel, and PerformAutoSize grows the control's height up to MaxHeight.
''' </summary>
Public Class QAQuestionItem
    Private _itemWidth As Integer
    ''' <summary>
    ''' Numbers balloon names as ChatBox1, ChatBox2 and so on; Clear resets it to 1.
    ''' </summary>
    Private _itemCount As Integer = 1
    ''' <summary>
    ''' Upper limit for the control's height when PerformAutoSize fits it to its balloons.
    ''' </summary>
    Private _MaxHeight As Integer = 400
    Private _UserName As String = "Doe, Jane"
    Private _UserID As Integer = 1

    Public Property MaxHeight() As Integer
        Get
            Return _MaxHeight
        End Get
        Set(value As Integer)
            _MaxHeight = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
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
    ''' Has no backing field; the value lives only in the lblTopic label's text.
    ''' </summary>
    Public Property Category() As String
        Get
            Return lblTopic.Text
        End Get
        Set(value As String)
            lblTopic.Text = value
        End Set
    End Property

    Private _questionUserName As String
    Public Property QuestionUserName() As String
        Get
            Return _questionUserName
        End Get
        Set(value As String)
            _questionUserName = value
        End Set
    End Property

    Private _QuestionID As Integer
    Public Property QuestionID() As Integer
        Get
            Return _QuestionID
        End Get
        Set(value As Integer)
            _QuestionID = value
        End Set
    End Property

    Private _questionUserID As Integer
    Public Property QuestionUserID() As Integer
        Get
            Return _questionUserID
        End Get
        Set(value As Integer)
            _questionUserID = value
        End Set
    End Property

    Private Sub Panel2_Resize(sender As Object, e As EventArgs) Handles Panel2.Resize
        ' Keeps the text box filling the input panel beside the add button when that panel
        ' resizes.
        txtChat.Width = Panel2.Width - btnAdd.Width
    End Sub

    Private Sub FlowLayoutPanel1_ClientSizeChanged(sender As Object, e As EventArgs) Handles FlowLayoutPanel1.ClientSizeChanged
        ' Caches the width LayoutChats applied, so a later call with an unchanged width skips
        ' re-measuring every balloon.
        _itemWidth = LayoutChats()
    End Sub

    Private Function LayoutChats() As Integer
        Dim g2 As Graphics = CreateGraphics()
        ' Subtracts 4 to match the 2-pixel left and right margins each balloon gets in
        ' AddAChatItem.
        Dim ItemWidth As Integer = (FlowLayoutPanel1.ClientRectangle.Width - 4)

        If Not (_itemWidth = ItemWidth) Then
            For Each qa As ChatBox In FlowLayoutPanel1.Controls
                qa.Width = ItemWidth
                qa.PerformAutoSize(g2)
            Next
        End If

        g2.Dispose()
        Return ItemWidth
    End Function

    Public Sub AddAChatItem(userName As String, userID As Integer, chatTime As DateTime, chatBody As String, answerType As Int16, answerID As Integer)
        Dim qa As New ChatBox()
        With qa
            .Margin = New Padding(2, 2, 2, 2)
            .Name = String.Format("ChatBox{0}", _itemCount)
            _itemCount += 1

            ' The first balloon in an empty panel is the question itself, so its author becomes
            ' the question owner and it always sits on the left.
            If FlowLayoutPanel1.Controls.Count = 0 Then
                _questionUserID = userID
                _questionUserName = userName
                .Orientation = BalloonMessage.Orientations.Left
            Else
                'determine left or right side
                If answerType = 0 Then
                    .Orientation = BalloonMessage.Orientations.Left
                Else
                    .Orientation = BalloonMessage.Orientations.Right
                End If
            End If

            Dim ItemWidth As Integer = (FlowLayoutPanel1.ClientRectangle.Width - 4)
            ' Gives a starting height of 76; the final height comes from the ChatBox's own
            ' auto-sizing.
            .Size = New Size(ItemWidth, 76)
            .TabIndex = FlowLayoutPanel1.Controls.Count + 1
            .AddChatItem(userName, chatTime, chatBody, answerID)
        End With

        ' Suspends layout so adding and resizing the balloon cause one layout pass when layout
        ' resumes.
        FlowLayoutPanel1.SuspendLayout()
        FlowLayoutPanel1.Controls.Add(qa)
        LayoutChats()
        FlowLayoutPanel1.ResumeLayout(True)

        Me.Invalidate()
        ' The AutoScrollPosition getter returns negative offsets, so subtracting Y turns qa.Top
        ' into a content position; for example, scrolled 100 down with qa.Top 50 gives 150,
        ' bringing the new balloon into view.
        FlowLayoutPanel1.AutoScrollPosition = New Point(0, qa.Top - FlowLayoutPanel1.AutoScrollPosition.Y)
    End Sub

    Private Sub QAQuestionItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _itemWidth = LayoutChats()
    End Sub

    Private Sub txtChat_KeyUp(sender As Object, e As KeyEventArgs) Handles txtChat.KeyUp
        If e.KeyCode = Keys.Enter Then
            AddAConversation()
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        AddAConversation()
    End Sub

    Private Sub AddAConversation()
        ' Trimming makes whitespace-only input count as empty, so nothing is saved or shown.
        Dim answer As String = txtChat.Text.Trim()
        If answer.Length > 0 Then
            Dim answerID As Integer = AddAnswer(answer)
            ' A zero ID means the save failed or returned no row, so the balloon is not added and
            ' the typed text stays.
            If answerID > 0 Then
                ' Uses the same owner test as the @AnswerTypeID parameter, so the side shown
                ' matches the stored type.
                AddAChatItem(UserName, UserID, Date.Now, answer, IIf(QuestionUserID = UserID, 0, 1), answerID)
                txtChat.Text = String.Empty
            End If
        End If

        ' Runs even when nothing was added, refitting the control's height.
        PerformAutoSize()
    End Sub

    Private Function AddAnswer(answer As String) As Integer
        Dim answerID As Integer
        Dim conn As New SqlClient.SqlConnection(_connectionString)

        Try
            Dim comm As New SqlClient.SqlCommand("usp_AddAnswer", conn)
            comm.CommandType = CommandType.StoredProcedure
            comm.Parameters.Add(New SqlClient.SqlParameter("@QuestionID", QuestionID))
            comm.Parameters.Add(New SqlClient.SqlParameter("@UserID", UserID))
            comm.Parameters.Add(New SqlClient.SqlParameter("@AnswerTypeID", IIf(QuestionUserID = UserID, 0, 1)))
            comm.Parameters.Add(New SqlClient.SqlParameter("@Answer", answer))

            ' Open the database connection.
            conn.Open()
            ' Execute the command and read the new AnswerID value.
            Dim dr As SqlClient.SqlDataReader = comm.ExecuteReader()

            ' Takes the first column of the first row as the new answer ID; with no row, it stays
            ' 0.
            If dr.Read() Then
                answerID = CInt(dr(0))
            End If
            dr.Close()
            comm.Dispose()

        Catch ex As Exception
            ' Handle the error.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            conn.Close()
        End Try

        Return answerID
    End Function

    Public Sub PerformAutoSize()
        Dim itemsWidth As Integer
        Dim itemsHeight As Integer

        Dim maxWidth As Integer = MaxHeight - Panel1.Height - Panel2.Height

        Dim g As Graphics = CreateGraphics()
        For Each item As ChatBox In FlowLayoutPanel1.Controls
            item.PerformAutoSize(g)
            itemsHeight += item.Height
        Next
        g.Dispose()

        ' Adds 10 pixels of slack below the last balloon.
        itemsHeight += 10
        ' For example, balloons 300 high plus panels 40 and 30 give 380, under a MaxHeight of 400;
        ' balloons 350 high would give 430, so the height is capped at 400.
        If itemsHeight + Panel1.Height + Panel2.Height < MaxHeight Then
            Height = itemsHeight + Panel1.Height + Panel2.Height
        Else
            Height = MaxHeight
        End If
    End Sub

    Public Sub Clear()
        ' Walks backward so removing an item does not shift the indexes still to be visited.
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Dim removed As Control = FlowLayoutPanel1.Controls.Item(i)
            FlowLayoutPanel1.Controls.Remove(removed)
            removed.Dispose()
        Next

        ' Resets the naming counter; the now-empty panel also lets the next first item set the
        ' owner again.
        _itemCount = 1
    End Sub

    Public Sub PopulateAnswers()
        Dim conn As New SqlClient.SqlConnection(_connectionString)
        Try
            Dim comm As New SqlClient.SqlCommand("usp_GetQuestionAnswers", conn)
            comm.CommandType = CommandType.StoredProcedure
            comm.Parameters.Add(New SqlClient.SqlParameter("@QuestionID", QuestionID))
            ' Open the database connection.
            conn.Open()
            ' Execute the command and read the answers.
            Dim dr As SqlClient.SqlDataReader = comm.ExecuteReader()
            ' Each row becomes a balloon in reading order; if the panel was empty, the first row
            ' sets the question owner.
            While dr.Read
                AddAChatItem(dr("UserName").ToString(),
                             CInt(dr("UserID")),
                             CDate(dr("TimeAnswered")),
                             dr("Answer").ToString(),
                             CType(dr("AnswerTypeID"), Int16),
                             CInt(dr("AnswerID")))
            End While
            dr.Close()
            comm.Dispose()

        Catch ex As Exception
            ' Handle the error.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Closes the connection on both the success and the error path.
            conn.Close()
        End Try
    End Sub

End Class
