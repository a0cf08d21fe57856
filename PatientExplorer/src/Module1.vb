' Holds Friend variables shared across the assembly; strings start empty, numbers start at zero,
' and object references start as Nothing.
Option Strict On
Option Explicit On

Imports PtDataAdaptor

Module Module1
    Friend g_ConnectionString As String = String.Empty
    Friend g_UserInfo As UID
    Friend g_UserID As Integer
    Friend g_HomeInstitutionID As Integer
    Friend g_PatientInfo As DalviZo.PatientInfoDataGroup
    Friend g_LanguageID As Short = 0
    Friend g_SystemName As String = String.Empty
End Module
