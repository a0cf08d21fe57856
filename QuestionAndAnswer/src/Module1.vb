''' <summary>
''' Settings shared by the Q&amp;A controls of one form window. QAPanel.Open sets the connection.
''' </summary>
Friend Module Module1
    Friend _connectionString As String = String.Empty
End Module
