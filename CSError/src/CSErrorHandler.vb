''' <summary>
''' The error report that the Catch blocks of every part call: shows the error to the user.
''' </summary>
Public Class CSErrorHandler
    Public Shared Sub Show(ByVal ex As Exception)
        Dim message As String = ex.Message
        If ex.InnerException IsNot Nothing Then message &= vbCrLf & vbCrLf & ex.InnerException.Message
        MessageBox.Show(message & vbCrLf & vbCrLf & ex.GetType().FullName & vbCrLf & ex.StackTrace,
                        Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
