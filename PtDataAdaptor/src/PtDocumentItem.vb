''' <summary>
''' Holds one row of a case's document list, filled column by column by GetCaseDocumentList.
''' </summary>
Public Class PtDocumentItem
    Public Property DocID As Integer
    Public Property DocTypeID As Short
    Public Property DocTypeName As String
    Public Property FileName As String
    Public Property Extension As String
    Public Property DocProperties As String
    Public Property CreatedBy As String
    Public Property DateCreated As DateTime

End Class
