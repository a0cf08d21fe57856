''' <summary>
''' Basic Biographical Information about a patient
''' </summary>
Friend Class PatientInfoView

    ''' <summary>
    ''' Open a patient in this control.
    ''' </summary>
    ''' <param name="patientID">Patient # to open</param>
    ''' <param name="institutionID">Institution</param>
    Public Sub OpenPatient(ByVal patientID As Integer, ByVal institutionID As Short)

    End Sub

End Class
