''' <summary>
''' The program's globals: the logged-on user's security context and what the main window sets
''' after the logon, and the connection string of each database.
''' </summary>
Module Globals
    Public g_Security As New CSUser.CSSecurity
    Public g_ConnectionString As String = String.Empty
    Public g_UserID As Integer
    Public g_InstitutionID As Short
    Public g_HomeInstitution As String = String.Empty

    ''' <summary>
    ''' The connection strings come from the program's settings (LanleTo.exe.config).
    ''' </summary>
    Public Function GetConnectionString(ByVal dbType As CSPSMain.DatabaseTypes) As String
        Select Case dbType
            Case CSPSMain.DatabaseTypes.Training
                Return My.Settings.TrainingConnectionString
            Case CSPSMain.DatabaseTypes.Local
                Return My.Settings.LocalConnectionString
            Case Else
                Return My.Settings.ProdConnectionString
        End Select
    End Function
End Module
