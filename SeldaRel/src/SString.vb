''' <summary>
''' A value shown through a .NET format string: numbers and dates are formatted, other text and
''' an empty format give the value as it is.
''' </summary>
Public Class SString

    Private ReadOnly _value As String

    Public Sub New(value As String)
        _value = If(value, String.Empty)
    End Sub

    Public Property Format As String = String.Empty

    Public Overrides Function ToString() As String
        If String.IsNullOrEmpty(Format) Then Return _value
        Try
            If IsNumeric(_value) Then Return CDbl(_value).ToString(Format)
            If IsDate(_value) Then Return CDate(_value).ToString(Format)
        Catch ex As FormatException
        End Try
        Return _value
    End Function

End Class
