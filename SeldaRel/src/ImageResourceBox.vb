''' <summary>
''' Holds one image resource, fetched from the database by ID, and paints it stretched over the
''' control's client area with a one-pixel border that is red when selected and near-black
''' otherwise. Open loads the image and repaints. Setting Selected also repaints, so the border
''' always follows the selection.
''' </summary>
Public Class ImageResourceBox
    Public Property ResourceImage As Image
    Private _resourceID As String
    Private _selected As Boolean

    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(value As Boolean)
            _selected = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ResourceID As String
        Get
            Return _resourceID
        End Get
        Set(value As String)
            _resourceID = value
        End Set
    End Property

    Public Sub Open(resourceID As String)
        ' The ID is stored before the load, so the box keeps its ID even when loading fails and
        ' the error is only shown in a message box.
        Me._resourceID = resourceID
        Try
            'Load image resource from db
            Dim imgMngr As ImageResourceManager = New ImageResourceManager()
            Me.ResourceImage = imgMngr.GetImage(resourceID, g_connectionString)
            Me.Invalidate()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub ImageResourceBox_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Me.ResourceImage IsNot Nothing Then
            e.Graphics.DrawImage(Me.ResourceImage, Me.ClientRectangle)
        End If

        'Draw selected rectangle
        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
        Dim pen As Pen
        If Me.Selected Then
            pen = New Pen(Color.Red)
        Else
            pen = New Pen(Color.FromArgb(30, 30, 30))
        End If
        e.Graphics.DrawRectangle(pen, rect)
        pen.Dispose()
    End Sub
End Class
