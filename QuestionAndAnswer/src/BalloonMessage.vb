''' <summary>
''' One message shown in a ChatBox: who wrote it, when, and the text.
''' </summary>
Public Class BalloonMessage
    ''' <summary>
    ''' The side of the thread a balloon sits on: the asker on the left, the others on the right.
    ''' </summary>
    Public Enum Orientations
        Left
        Right
    End Enum

    Public Sub New(userName As String, time As DateTime, body As String, answerID As Integer)
        Me.UserName = userName
        Me.Time = time
        Me.Body = body
        Me.AnswerID = answerID
    End Sub

    Public Property UserName As String
    Public Property Time As DateTime
    Public Property Body As String
    Public Property AnswerID As Integer

    Public ReadOnly Property Header As String
        Get
            Return String.Format("{0}  {1:g}", UserName, Time)
        End Get
    End Property
End Class
