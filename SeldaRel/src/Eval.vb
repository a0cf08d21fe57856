''' <summary>
''' Works out a rule formula once its [element] names are replaced by values, e.g. "70*2" gives
''' 140. The expression language is that of DataTable.Compute.
''' </summary>
Public Class Eval

    Public Function Execute(expression As String) As Object
        Using table As New DataTable()
            Return table.Compute(expression, String.Empty)
        End Using
    End Function

End Class
