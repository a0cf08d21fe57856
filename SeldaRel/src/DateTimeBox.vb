''' <summary>
''' Date-and-time entry box for SDatetimeBox: a prompted text box whose prompt shows the format.
''' The text is kept as typed.
''' </summary>
Public Class DateTimeBox
    Inherits PromptedTextBox

    Private _format As String

    Public Sub New(font As Font)
        MyBase.New()
        Me.Font = font
        Format = DEFAULT_FORMAT
    End Sub

    Public ReadOnly Property DEFAULT_FORMAT As String
        Get
            Return "yyyy-MM-dd HH:mm"
        End Get
    End Property

    Public Property Format As String
        Get
            Return _format
        End Get
        Set(value As String)
            _format = value
            If _format.ToLower.IndexOf("yy") >= 0 Then PromptText = value
        End Set
    End Property

End Class
