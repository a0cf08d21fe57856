Imports Xunit

Public Class QuestionAndAnswerTests

    ''' <summary>
    ''' The first balloon is the question, whose author becomes the asker; the asker's replies
    ''' (type 0) sit on the left and the others' on the right.
    ''' </summary>
    <Fact>
    Public Sub ThreadPutsTheAskerLeftAndTheOthersRight()
        Using item As New QAQuestionItem()
            item.AddAChatItem("Doe, Jane", 7, Date.Now, "Which date goes here?", 1, 1)
            item.AddAChatItem("Roe, Rick", 9, Date.Now, "The procedure date.", 1, 2)
            item.AddAChatItem("Doe, Jane", 7, Date.Now, "Thanks.", 0, 3)

            Assert.Equal(7, item.QuestionUserID)
            Dim sides = FindChatBoxes(item).Select(Function(c) c.Orientation).ToArray()
            Assert.Equal({BalloonMessage.Orientations.Left, BalloonMessage.Orientations.Right, BalloonMessage.Orientations.Left}, sides)
        End Using
    End Sub

    Private Shared Function FindChatBoxes(parent As Control) As IEnumerable(Of ChatBox)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is ChatBox, {CType(c, ChatBox)}, FindChatBoxes(c)))
    End Function
End Class
