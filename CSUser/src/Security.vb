''' <summary>
''' Logon results under the names the host compares against. They are CSSecurity.LogonResults,
''' which UserAuthentication returns, under other names.
''' </summary>
Public NotInheritable Class Security

    Public Enum AuthenticationResults
        Inactive = CSSecurity.LogonResults.AccountLocked
        InvalidPassword = CSSecurity.LogonResults.WrongPassword
        InvalidUser = CSSecurity.LogonResults.NoAccount
        Success = CSSecurity.LogonResults.Succeed
    End Enum

End Class
