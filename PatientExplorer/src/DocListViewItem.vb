' A list-view row that stands for one stored document. It keeps the document's ID, file name and
' lock flag, and passes open, delete, rename, lock and unlock requests to PtDocument. Each request
' also carries the global connection string, user ID and home institution ID. The constructor
' picks the row icon and fills the type, creator and creation-date sub-items in that column order.
Imports PtDataAdaptor

Public Class DocListViewItem
    Inherits ListViewItem
    Private _DocumentID As Integer
    Public Property DocumentID() As Integer
        Get
            Return _DocumentID
        End Get
        Set(value As Integer)
            _DocumentID = value
        End Set
    End Property

    Private _FileName As String
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
        End Set
    End Property

    Private _Locked As Boolean
    Public Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(value As Boolean)
            _Locked = value
        End Set
    End Property

    Public Sub New(ByVal fileName As String, ByVal docID As Integer, ByVal docTypeID As Short, _
                     ByVal docType As String, ByVal createdBy As String, ByVal dateCreated As String, _
                     ByVal locked As Boolean)
        ' The icon index is the document type ID plus two, so type 0 shows image 2 and type 1
        ' shows image 3.
        MyBase.New(fileName, docTypeID + 2)
        Me.FileName = fileName
        Me.DocumentID = docID
        Me.Locked = locked
        ' A locked document always shows image 3, whatever its type.
        If (locked) Then Me.ImageIndex = 3
        SubItems.Add(docType)
        SubItems.Add(createdBy)
        SubItems.Add(dateCreated)
    End Sub

    Public Sub OpenDoc()
        PtDocument.OpenDocument(DocumentID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
    End Sub

    Public Sub Delete()
        ' Only the store is changed here. The row stays in the list view for the caller to remove
        ' or refresh.
        If (MessageBox.Show(String.Format(My.Resources.B024, FileName), "Delete Document", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
            PtDocument.DeleteDocument(DocumentID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
        End If
    End Sub

    Public Sub Rename()
        ' InputBox returns an empty string when the user cancels, so a cancel reaches the length
        ' check below like a blank name and just beeps.
        Dim NewName As String = InputBox(My.Resources.B028, My.Resources.B029, Me.FileName)
        NewName = NewName.Trim()

        If (NewName.Length > 0) Then
            ' Names longer than 255 characters are cut to their first 255.
            If (NewName.Length > 255) Then
                NewName = NewName.Substring(0, 255)
            End If

            ' The row's name and text are updated before the store call, so a failing
            ' RenameDocument leaves the row showing the new name.
            Me.FileName = NewName
            Me.Text = NewName
            PtDocument.RenameDocument(DocumentID, NewName, g_ConnectionString, g_UserID, g_HomeInstitutionID)
        Else
            Beep()
        End If
    End Sub

    Public Sub ShowProperties()

    End Sub

    Public Sub LockDoc()
        PtDocument.LockDocument(DocumentID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
    End Sub

    Public Sub UnlockDoc()
        PtDocument.UnlockDocument(DocumentID, g_ConnectionString, g_UserID, g_HomeInstitutionID)
    End Sub
End Class
