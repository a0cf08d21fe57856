' Holds the patient, form, user and connection-string state shared across the application.
Imports DalviZo

Module Module1
    Friend g_PatientInfo As PatientInfoDataGroup
    Friend g_FormInfo As FormInfoDataGroup
    Friend g_UserInfo As New PtDataAdaptor.UID()
    Friend g_ConnectionString As String
End Module
