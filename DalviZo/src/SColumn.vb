''' <summary>
''' Holds a column's name, caption and CCode, each a String in a backing field with no checks. The
''' parameterless constructor sets all three to empty strings. The one-argument constructor uses the
''' column name as the caption as well and leaves CCode empty.
''' </summary>
Public Class SColumn
    Private _ColumnName As String
    Private _Caption As String
    Private _CCode As String

    Public Sub New()
        ColumnName = String.Empty
        Caption = String.Empty
        CCode = String.Empty
    End Sub
    Public Sub New(ByVal columnName As String)
        Me.ColumnName = columnName
        Me.Caption = columnName
        Me.CCode = String.Empty
    End Sub
    Public Property ColumnName As String
        Get
            Return _ColumnName
        End Get
        Set(value As String)
            _ColumnName = value
        End Set
    End Property
    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property
    Public Property CCode As String
        Get
            Return _CCode
        End Get
        Set(value As String)
            _CCode = value
        End Set
    End Property

End Class
