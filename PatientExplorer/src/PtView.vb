' Coordinates a patient view made of a patient information panel, an object panel and a form list
' view, wiring their events together. Opening a patient goes through ctlPatientInfo, whose
' PatientOpened event loads ctlObjectPanel. Selecting an item there opens it in ctlFormListView,
' and double-clicking a folder in the list opens it back in the object panel. State is shared
' through g_UserInfo and g_PatientInfo. Open reads g_UserInfo, which the UserInfo setter creates
' on its first assignment.
Imports PtDataAdaptor

Friend Class PtView

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Event ViewStyleChanged As EventHandler

    Public Property DocTreeFont As Font
        Get
            Return Me.ctlObjectPanel.Font
        End Get
        Set(value As Font)
            Me.ctlObjectPanel.Font = value
        End Set
    End Property

    Public Property DocListViewFont As Font
        Get
            Return Me.ctlFormListView.Font
        End Get
        Set(value As Font)
            Me.ctlFormListView.Font = value
        End Set
    End Property

    ''' <summary>
    ''' The declared default is 250; the setter ignores zero and negative values, leaving the
    ''' current distance unchanged.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Integer), "250")>
    Public Property SplitterDistance As Integer
        Get
            Return Me.SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            ' You can't set the distance to negative numbers.
            If value > 0 Then
                Me.SplitContainer1.SplitterDistance = value
            End If
        End Set
    End Property

    Public WriteOnly Property DataReview As Boolean
        Set(value As Boolean)
            Me.ctlFormListView.DataReview = value
        End Set
    End Property

    Public WriteOnly Property UserInfo As String
        Set(ByVal value As String)
            ' The first assignment creates the shared user record, and later ones re-parse into
            ' that same object, so every reader of g_UserInfo sees the new values.
            If g_UserInfo Is Nothing Then
                g_UserInfo = New UID(value)
            Else
                g_UserInfo.Parse(value)
            End If

            Me.ctlFormListView.UserInfo = value
            ' Only the two administrator user types may delete patients, and the identity panel is
            ' hidden from users who cannot view patient IDs.
            Me.ctlPatientInfo.DeleteButtonEnabled = (g_UserInfo.UserType = UID.UserTypes.SystemAdministrator) Or (g_UserInfo.UserType = UID.UserTypes.ExtendedSystemAdministrator)
            Me.ctlPatientInfo.CanViewPatientID = g_UserInfo.CanViewPatientID
            Me.ctlPatientInfo.Visible = g_UserInfo.CanViewPatientID
        End Set
    End Property

    Public Property View As View
        Get
            Return Me.ctlFormListView.View
        End Get
        Set(value As View)
            Me.ctlFormListView.View = value
        End Set
    End Property

    Public Function Open(patientID As Integer) As String
        Me.ctlPatientInfo.Visible = g_UserInfo.CanViewPatientID
        Me.ctlPatientInfo.OpenPatient(patientID)

        ' When opening fails, the object panel is cleared so it shows no stale contents.
        If Not Me.ctlPatientInfo.OpenResult Then
            Me.ctlObjectPanel.Clear()
        End If

        ' Returns the shared patient record as XML whether or not the open succeeded.
        Return g_PatientInfo.ToXML()

    End Function

    Private Sub ctlObjectPanel_AfterSelect(sender As Object, e As EventArgs) Handles ctlObjectPanel.AfterSelect
        ' Selections do nothing until a patient with a positive ID is loaded.
        If g_PatientInfo.PatientID > 0 Then
            ctlFormListView.Open(Me.ctlObjectPanel.SelectedItem)
        End If
    End Sub

    Private Sub ctlFormListView_FolderDoubleClick(sender As Object, e As ItemOpenEventArgs) Handles ctlFormListView.FolderDoubleClick
        Me.ctlObjectPanel.OpenMedicalRecordFolder(e.ParentTag, e.ItemTag)
    End Sub

    Public Sub AddNewCase()
        Me.ctlObjectPanel.AddNewCase()
    End Sub

    Private Sub ctlPatientInfo_PatientOpened(sender As Object, e As EventArgs) Handles ctlPatientInfo.PatientOpened
        Me.ctlObjectPanel.Open()
    End Sub

    Private Sub ctlFormListView_ViewStyleChanged(sender As Object, e As EventArgs) Handles ctlFormListView.ViewStyleChanged
        ' Re-raises the event with this view as sender, so hosts subscribe here rather than to the
        ' inner list.
        RaiseEvent ViewStyleChanged(Me, e)
    End Sub

    Public Sub EditPatient()
        Me.ctlPatientInfo.EditPatient()
    End Sub

    Private Sub ctlObjectPanel_ImportDocument(sender As Object, e As EventArgs) Handles ctlObjectPanel.ImportDocument
        Me.ctlFormListView.ImportFile()
    End Sub

    Private Sub ctlPatientInfo_PatientDeleted(sender As Object, e As EventArgs) Handles ctlPatientInfo.PatientDeleted
        ' Clears the object panel so the deleted patient's items are no longer shown.
        Me.ctlObjectPanel.Clear()
    End Sub
End Class
