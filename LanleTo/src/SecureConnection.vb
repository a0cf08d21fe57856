''' <summary>
''' The connection line read from Connection.dat by GetSettings, which nothing calls: the program's
''' connection strings come from its settings (GetConnectionString). The line's wrapping is not
''' undone here; it is kept as it stands.
''' </summary>
Friend Class SecureConnection
    Public ReadOnly Property ConnectionString As String

    Public Sub New(ByVal line As String)
        ConnectionString = line
    End Sub
End Class
