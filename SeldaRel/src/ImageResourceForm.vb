' A dialog that shows every stored image resource as a tile in a flow panel, lets the user upload
' a new one from a file, and returns the chosen ID in SelectedResourceID. On load, PopulateImages
' reads each guid from the stored procedure and hands it to AddItem. AddItem builds a tile, wires
' its click handlers and loads its image. A single click moves the selection. A double click, or
' the Select button, closes the dialog with OK and an ID. Cancel closes it with Cancel.
Imports System.Data.SqlClient

Public Class ImageResourceForm
    Public Property SelectedResourceID As String

    Private Sub ImageResourceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Populate all images from db
        PopulateImages()

        'Mark first image as selected
        If (Me.FlowLayoutPanel1.Controls.Count > 0) Then
            DirectCast(Me.FlowLayoutPanel1.Controls(0), ImageResourceBox).Selected = True
        End If
    End Sub

    Private Sub PopulateImages()
        'Load image from Db
        Dim g_connection As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetAllImageResources", g_connection)
            cmd.CommandType = CommandType.StoredProcedure
            g_connection.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                AddItem(reader("guid").ToString())
            End While
            reader.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Closing happens in Finally so the connection is released even if the read throws.
            ' The state check covers the case where Open itself failed.
            If g_connection IsNot Nothing AndAlso g_connection.State = ConnectionState.Open Then
                g_connection.Close()
            End If
        End Try
    End Sub

    Private Sub AddItem(resourceID As String)
        Dim imgBox As ImageResourceBox = New ImageResourceBox()
        ' The tile is added before its image loads, so a resource whose image fails to load still
        ' appears as an empty bordered tile.
        Me.FlowLayoutPanel1.Controls.Add(imgBox)
        imgBox.Name = "imgBox"
        imgBox.Size = New Size(100, 75)
        ' Count already includes the new tile, so the first tile gets TabIndex 1 and the second
        ' gets 2.
        imgBox.TabIndex = Me.FlowLayoutPanel1.Controls.Count
        imgBox.TabStop = True
        AddHandler imgBox.Click, AddressOf ImageBox_Click
        AddHandler imgBox.DoubleClick, AddressOf ImageBox_DoubleClick
        imgBox.Open(resourceID)
    End Sub

    'Handles click event on ImageResourceBox
    Private Sub ImageBox_Click(sender As Object, e As EventArgs)
        Dim selectedImageBox As ImageResourceBox = DirectCast(sender, ImageResourceBox)
        'Set selected property of other image boxes to False.
        'Set selected image to true
        For Each imgBox As ImageResourceBox In Me.FlowLayoutPanel1.Controls
            ' Tiles are matched by ResourceID rather than by reference, so if the same ID appears
            ' on two tiles, both become selected.
            If imgBox.ResourceID = selectedImageBox.ResourceID Then
                imgBox.Selected = True
            Else
                imgBox.Selected = False
            End If
        Next

        Me.Invalidate()
    End Sub

    'Handles double click event on ImageResourceBox
    Private Sub ImageBox_DoubleClick(sender As Object, e As EventArgs)
        Dim selectedImageBox As ImageResourceBox = DirectCast(sender, ImageResourceBox)
        ' The double-clicked tile's ID is returned directly, whatever the current selection is.
        Me.SelectedResourceID = selectedImageBox.ResourceID
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    'Handles addition of new image
    Private Sub NewToolStripButton_Click(sender As Object, e As EventArgs) Handles NewToolStripButton.Click
        'Show OpenFileDialog
        Dim openDlg As OpenFileDialog = New OpenFileDialog()
        openDlg.Filter = "*.*|*.*"

        If openDlg.ShowDialog() = DialogResult.OK Then
            'Upload image to db
            Dim imgMngr As ImageResourceManager = New ImageResourceManager()
            ' CStr turns the manager's result into text. An empty or missing ID means no tile is
            ' added.
            Dim resourceID As String = CStr(imgMngr.UploadImageToDB(openDlg.FileName, g_connectionString))

            'Add new item to the UI
            If Not String.IsNullOrEmpty(resourceID) Then
                AddItem(resourceID)
            End If
        End If
    End Sub

    'Handles click event on SelectToolStripButton
    Private Sub SelectToolStripButton_Click(sender As Object, e As EventArgs) Handles SelectToolStripButton.Click
        ' The ID is reset first, so the dialog still closes with OK but an empty ID if no tile is
        ' selected. Exit For returns the first selected tile in panel order.
        SelectedResourceID = String.Empty
        For Each imgBox As ImageResourceBox In Me.FlowLayoutPanel1.Controls
            If imgBox.Selected Then
                SelectedResourceID = imgBox.ResourceID
                Exit For
            End If
        Next

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    'Handles click event on CancelToolStripButton
    Private Sub CancelToolStripButton_Click(sender As Object, e As EventArgs) Handles CancelToolStripButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
