' Hosts a DDItemReader (ctlReader) and passes Open, ItemName and FullView through to it. On load
' and on every client-size change, it keeps the reader 3 pixels narrower than its own client area.
Imports SeldaRel.PageElement

Public Class DDItemReaderSh

    ReadOnly Property ItemName As String
        Get
            Return ctlReader.ItemName
        End Get
    End Property

    Property FullView As Boolean
        Get
            Return ctlReader.FullView
        End Get
        Set(value As Boolean)
            ctlReader.FullView = value
        End Set
    End Property

    Public Sub Open(itemID As String)

        ctlReader.Open(itemID)

    End Sub

    Private Sub DDItemReaderSh_ClientSizeChanged(sender As Object, e As EventArgs) Handles Me.ClientSizeChanged

        WidthChange()

    End Sub

    Private Sub DDItemReaderSh_Load(sender As Object, e As EventArgs) Handles Me.Load

        WidthChange()

    End Sub

    Private Sub WidthChange()

        Dim w As Integer = Me.ClientRectangle.Width - 3

        ctlReader.Width = w

    End Sub

End Class
