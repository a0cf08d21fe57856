''' <summary>
''' Wraps the form control ctlPage1 as a medications form: callers set ReadOnly and pass data
''' through FormData, which opens it on the control, then call Submit to save.
''' </summary>
Public Class MedsForm
    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.ctlPage1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.ctlPage1.ReadOnly = value
        End Set
    End Property
    Public Property FormData() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
            Me.ctlPage1.Open(value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the control's save result; if saving throws, the message is shown in a critical box
    ''' and the function falls through, returning False.
    ''' </summary>
    Friend Function Submit() As Boolean
        Try
            Return Me.ctlPage1.SaveFormData()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function


End Class
