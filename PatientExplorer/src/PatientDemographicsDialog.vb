''' <summary>
''' Shows the demographics control for PatientID, enables OK only while the control reports its
''' required fields complete, and closes with OK only after the control saves.
''' </summary>
Public Class PatientDemographicsDialog
    Property PatientID As Integer

    Public Property ConnectionString As String
        Get
            Return g_ConnectionString
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so this setter never leaves g_ConnectionString
            ' as Nothing.
            If value Is Nothing Then g_ConnectionString = "" Else g_ConnectionString = value
        End Set
    End Property

    Private Sub frmPTDemographic_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The ID is appended only when the caption has no "#", so reloading doesn't repeat it; for
        ' example, ID 42 adds " #42".
        If Me.Text.IndexOf("#") < 0 Then Me.Text = Me.Text & String.Format(" #{0}", PatientID)

        ctlPtDemographic.OpenPatientID(PatientID)
        Me.btnOK.Enabled = ctlPtDemographic.RequiredFieldsCompleted
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.ValidateChildren()
        ' If Save returns False, the dialog stays open with no DialogResult set.
        If ctlPtDemographic.Save() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ctlPtDemographic_PatientDemographicsCompleted(sender As Object, e As PTDemographicCompletedEventArgs) Handles ctlPtDemographic.PatientDemographicsCompleted
        ' After the initial check at load, this event keeps OK in step with field completion.
        Me.btnOK.Enabled = e.Comeleted
    End Sub
End Class
