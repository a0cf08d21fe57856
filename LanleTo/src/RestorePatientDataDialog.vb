''' <summary>
''' Lists the patients of a backup file and returns the ones chosen for restore (their PatientID
''' in the file).
''' </summary>
Public Class RestorePatientDataDialog
    Private _patientList As DataTable
    ''' <summary>
    ''' Parallel to lstPatients.Items: list position i holds the patient whose PatientID is
    ''' _patientIDs(i). The setter rebuilds both together so the positions stay aligned.
    ''' </summary>
    Private ReadOnly _patientIDs As New List(Of Integer)
    Private ReadOnly _selectedPatients As New List(Of Integer)

    Public Property PatientList As DataTable
        Get
            Return _patientList
        End Get
        Set(value As DataTable)
            _patientList = value
            lstPatients.Items.Clear()
            _patientIDs.Clear()
            If value Is Nothing Then Return
            For Each row As DataRow In value.Rows
                ' Each row needs PatientID, FileNo, PatientAbbrev and FullName columns, and CInt
                ' throws on a DBNull PatientID.
                _patientIDs.Add(CInt(row("PatientID")))
                lstPatients.Items.Add(String.Format("{0}  {1}  {2}", row("FileNo"), row("PatientAbbrev"), row("FullName")))
            Next
        End Set
    End Property

    ''' <summary>
    ''' The same list instance is returned every time. It stays empty until OK and is refilled on
    ''' each OK.
    ''' </summary>
    Public ReadOnly Property SelectedPatients As List(Of Integer)
        Get
            Return _selectedPatients
        End Get
    End Property

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        For i = 0 To lstPatients.Items.Count - 1
            ' Ticks or unticks every listed patient at once, following the All box.
            lstPatients.SetItemChecked(i, chkAll.Checked)
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        _selectedPatients.Clear()
        ' Checked positions come in list order and are mapped through _patientIDs, so the result
        ' follows the order of PatientList's rows.
        For Each index As Integer In lstPatients.CheckedIndices
            _selectedPatients.Add(_patientIDs(index))
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
