''' <summary>
''' Shows the properties of one selected explorer item: PopulateItemProperties builds a
''' PTFolderProperties from the string given to Caption, then picks a type label and icon for the
''' first property box. Only a saved single form (non-zero FormID) goes on to PopulateFormInfo,
''' which reads its details from SQL Server into the second to fourth boxes and shows them. Each box
''' that becomes visible raises VisibleChanged, and the handler places it just right of the box
''' before it. The Resize handler keeps the panel height tied to the picture box.
''' </summary>
Friend Class FormPropertyPanel

    Public Property Caption As String
        Set(value As String)
            ' A Nothing caption leaves the panel showing whatever it showed before.
            If value Is Nothing Then Exit Property
            PopulateItemProperties(value)
        End Set
        Get
            Return ctlProp1.Text
        End Get
    End Property
    Private Sub PopulateItemProperties(value As String)
        Dim propItem As New PTFolderProperties(value)
        Me.ctlProp1.Value1 = propItem.Caption
        ' The detail boxes are hidden first so that a previous item's details do not stay on
        ' screen; only the SingleForm branch with a saved form shows them again.
        Me.ctlProp2.Visible = False
        Me.ctlProp3.Visible = False
        Me.ctlProp4.Visible = False

        Select Case propItem.ItemType
            Case PTFolderProperties.FolderTypes.DocFolder
                Me.ctlProp1.Value2 = "Document Folder"
                Me.PictureBox1.Image = My.Resources.filefolder48
            Case PTFolderProperties.FolderTypes.Document
                Me.ctlProp1.Value2 = "Document"
                Me.PictureBox1.Image = My.Resources.form48
            Case PTFolderProperties.FolderTypes.FormFolder
                Me.ctlProp1.Value2 = "Data Form Folder"
                Me.PictureBox1.Image = My.Resources.filefolder48
            Case PTFolderProperties.FolderTypes.Institution
                Me.ctlProp1.Value2 = "Institution Folder"
                Me.PictureBox1.Image = My.Resources.folder48
            Case PTFolderProperties.FolderTypes.LabDataFolder
                Me.ctlProp1.Value2 = "Tests and Lab Results Folder"
                Me.PictureBox1.Image = My.Resources.filefolder48
            Case PTFolderProperties.FolderTypes.LabDataForm
                Me.ctlProp1.Value2 = "Test and Lab Result Document"
                Me.PictureBox1.Image = My.Resources.form48
            Case PTFolderProperties.FolderTypes.PtCase
                Me.ctlProp1.Value2 = "Patient Clinic Case"
                Me.PictureBox1.Image = My.Resources.folder48
            Case PTFolderProperties.FolderTypes.Root
                Me.ctlProp1.Value2 = "Patient Clinic Documents"
                Me.PictureBox1.Image = My.Resources.folder48
            Case PTFolderProperties.FolderTypes.SingleForm
                ' A FormID of 0 gets the label "New Form" and no database query, so the detail
                ' boxes stay hidden.
                If propItem.FormID = 0 Then
                    Me.ctlProp1.Value2 = "New Form"
                Else
                    Me.ctlProp1.Value2 = "Data Form"
                    PopulateFormInfo(propItem.FormID)
                End If
                Me.PictureBox1.Image = My.Resources.form48
            Case PTFolderProperties.FolderTypes.TopCategory
                If propItem.IsOpenCase Then
                    Me.ctlProp1.Value2 = "Active Patient Cases Folder"
                Else
                    Me.ctlProp1.Value2 = "Closed Patient Cases Folder"
                End If
                Me.PictureBox1.Image = My.Resources.folder48
            Case PTFolderProperties.FolderTypes.Unknown
                Me.ctlProp1.Value2 = ""
                Me.PictureBox1.Image = My.Resources.folder48
        End Select

    End Sub

    ''' <summary>
    ''' Loads the first row that cssp_GetPTFormInfo returns for the form into ctlProp2 and ctlProp3;
    ''' ctlProp4 is shown only when LastUpdateTime is not DBNull. On any exception the error is
    ''' shown through CSErrorHandler and the boxes may be left partly filled.
    ''' </summary>
    Private Sub PopulateFormInfo(formID As Integer)
        Dim clsQuery As New SqlClient.SqlConnection(Module1.g_ConnectionString)
        Dim cmdQuery As SqlClient.SqlCommand
        Dim drItems As SqlClient.SqlDataReader

        Try

            cmdQuery = New SqlClient.SqlCommand("cssp_GetPTFormInfo", clsQuery)
            cmdQuery.CommandType = Data.CommandType.StoredProcedure
            cmdQuery.Parameters.Add(New SqlClient.SqlParameter("@FormID", formID))
            clsQuery.Open()

            drItems = cmdQuery.ExecuteReader()
            If drItems.Read() Then
                ' The boxes are made visible in the order 2, 3, 4, so each one is positioned after
                ' its left neighbour has already moved.
                Me.ctlProp2.Value1 = drItems("EventDate").ToString()
                Me.ctlProp2.Value2 = drItems("InstitutionName").ToString()
                Me.ctlProp2.Visible = True

                Me.ctlProp3.Value1 = drItems("CreateTime").ToString()
                Me.ctlProp3.Value2 = drItems("CreateBy").ToString()
                Me.ctlProp3.Visible = True

                If Not IsDBNull(drItems("LastUpdateTime")) Then
                    Me.ctlProp4.Value1 = CStr(drItems("LastUpdateTime"))
                    Me.ctlProp4.Value2 = drItems("LastUpdateBy").ToString()
                    Me.ctlProp4.Visible = True
                End If
            End If

        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            ' The connection is closed whether the query succeeded or failed; the check avoids
            ' closing a connection that never opened.
            If clsQuery.State = ConnectionState.Open Then
                clsQuery.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Lays the detail boxes out left to right with a 6-pixel gap. For example, if ctlProp1 has
    ''' Left 50 and Width 200, ctlProp2 is placed at 256. Hiding a box does not move anything.
    ''' </summary>
    Private Sub ctlProp1_VisibleChanged(sender As Object, e As EventArgs) Handles ctlProp2.VisibleChanged, ctlProp3.VisibleChanged, ctlProp4.VisibleChanged
        Dim obj As PropDesc = CType(sender, PropDesc)
        If obj.Visible Then
            Select Case obj.Name
                Case "ctlProp2"
                    Me.ctlProp2.Left = Me.ctlProp1.Left + Me.ctlProp1.Width + 6
                Case "ctlProp3"
                    Me.ctlProp3.Left = Me.ctlProp2.Left + Me.ctlProp2.Width + 6
                Case "ctlProp4"
                    Me.ctlProp4.Left = Me.ctlProp3.Left + Me.ctlProp3.Width + 6
            End Select
        End If


    End Sub

    Private Sub FormPropertyPanel_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Dim ht As Integer = Me.PictureBox1.Height + 6
        ' The check stops a loop, because setting Height raises Resize again. With a 48-pixel
        ' picture box the height is held at 54.
        If Not Me.Height = ht Then
            Me.Height = ht
        End If
    End Sub
End Class
