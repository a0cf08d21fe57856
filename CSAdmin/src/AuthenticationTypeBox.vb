''' <summary>
''' How a system user signs in: System, with a password of this program and an e-mail address as
''' user name; Windows, with a Windows account named DOMAIN\user.
''' </summary>
Friend Class AuthenticationTypeBox
    Inherits IDChoiceBox

    Public Enum AuthenticationTyps
        System = 0
        Windows = 1
    End Enum

    Public Sub New()
        AddChoice(AuthenticationTyps.System, "System (e-mail and password)")
        AddChoice(AuthenticationTyps.Windows, "Windows account")
        SelectedIndex = 0
    End Sub

    Public Property Value As Integer
        Get
            Return SelectedID
        End Get
        Set(value As Integer)
            SelectedID = value
        End Set
    End Property
End Class
