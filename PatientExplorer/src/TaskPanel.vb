' Lays out a side panel that stacks image buttons along its bottom edge and fills the space above
' them with one of two document views. Clicking any button copies its caption to the title,
' deselects the other buttons and brings forward either the clinic documents view for the
' medical-record image or the other-document view for any other image. Selection and import
' notifications from the clinic documents view are re-raised as this panel's own events. Open
' enables the panel only when the shared patient info has a positive ID, and Clear disables it.
Imports TAVI
Imports RalbeVex
Imports DalviZo
Imports PtDataAdaptor

#Region "Task Panel"
Friend Class TaskPanel
    Private Enum TaskItems
        MedicalRecord
        LabData
        OtherDocument
        Search
    End Enum
    Public Event AfterSelect As EventHandler
    Public Event ImportDocument As EventHandler

    Private _activeItem As TaskItems = TaskItems.MedicalRecord
    Private _patientID As Integer
    Private _SelectedItem As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property SelectedItem As String
        Get
            Return _SelectedItem
        End Get
        Set(value As String)
            _SelectedItem = value
        End Set
    End Property
    Public Property CanViewPatientInfo As Boolean

    Public Sub Open()
        ctlClinicDocuments.Open()
        Me.Enabled = (g_PatientInfo.PatientID > 0)
    End Sub
    Public Sub Clear()
        ctlClinicDocuments.Clear()
        Me.Enabled = False
    End Sub
    Public Sub AddNewCase()
        ctlClinicDocuments.AddNewCase()
    End Sub
    ''' <summary>
    ''' Buttons are placed bottom-up in the order search, document, lab data, medical record,
    ''' skipping hidden ones, with a one-pixel gap under every button except search.
    ''' </summary>
    Private Sub TaskPanel_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Dim y As Integer = Me.Height, iHeight As Integer = 0

        If btnSearch.Visible Then
            y -= btnSearch.Height
            btnSearch.Top = y
        End If
        If btnDocument.Visible Then
            y -= btnDocument.Height + 1
            btnDocument.Top = y
        End If
        If btnLabData.Visible Then
            y -= btnLabData.Height + 1
            btnLabData.Top = y
        End If
        If btnMedicalRecord.Visible Then
            y -= btnMedicalRecord.Height + 1
            btnMedicalRecord.Top = y
        End If
        ' Example: a height of 400 with four visible 30-pixel buttons and a 20-pixel title gives y
        ' = 277, so the clinic view gets 256 pixels and the other view copies its bounds.
        iHeight = y - lblTitle.Height
        If iHeight > 0 Then
            ctlClinicDocuments.Height = iHeight - 1
            ctlOtherDocument.Location = ctlClinicDocuments.Location
            ctlOtherDocument.Size = ctlClinicDocuments.Size
        End If
    End Sub
    Private Sub TaskPanel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim ctl As Control

        ' Every child, including the title and both views, is stretched to the panel width.
        For Each ctl In Me.Controls
            ctl.Width = Me.Width
        Next ctl
    End Sub
    Private Sub ctlSearch_ButtonClick(sender As Object, e As EventArgs) Handles btnSearch.ButtonClick, btnMedicalRecord.ButtonClick, btnLabData.ButtonClick,
        btnDocument.ButtonClick
        Dim ctlSender As ImageButton = CType(sender, ImageButton)
        Dim ctl As Control

        lblTitle.Text = ctlSender.Caption
        For Each ctl In Me.Controls
            If (TypeOf (ctl) Is ImageButton) AndAlso (ctl.Name <> ctlSender.Name) Then
                CType(ctl, ImageButton).IsSelected = False
            End If
        Next ctl
        With ctlSender
            ' Lab data, document and search all reach Case Else and share the other-document view.
            Select Case .ImageIndex

                Case ImageButton.ImageButtonImages.MedicalRecord
                    _activeItem = TaskItems.MedicalRecord
                    ctlOtherDocument.Visible = False
                    ctlClinicDocuments.Visible = True
                    ctlClinicDocuments.BringToFront()
                Case Else
                    _activeItem = TaskItems.OtherDocument
                    ctlOtherDocument.Visible = True
                    ctlClinicDocuments.Visible = False
                    ctlOtherDocument.BringToFront()
            End Select
        End With
    End Sub

    Private Sub ctlClinicDocuments_AfterSelect(sender As Object, e As EventArgs) Handles ctlClinicDocuments.AfterSelect
        ' Stored before raising so handlers reading SelectedItem get the new value.
        Me.SelectedItem = ctlClinicDocuments.SelectedItem
        RaiseEvent AfterSelect(Me, e)
    End Sub
    Public Sub OpenMedicalRecordFolder(ByVal parentTag As String, ByVal folderTag As String)
        ctlClinicDocuments.OpenFolder(parentTag, folderTag)
    End Sub

    Private Sub ctlClinicDocuments_ImportDocument(ByVal sender As Object, e As EventArgs) Handles ctlClinicDocuments.ImportDocument
        RaiseEvent ImportDocument(Me, e)
    End Sub
End Class
#End Region
