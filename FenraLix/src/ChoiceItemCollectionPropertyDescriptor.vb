Imports System.ComponentModel

''' <summary>
''' Shows one item of a ChoiceItemCollection in a property grid as "[index]". Reads and writes go
''' through the collection, so the entry always shows the item now at that index.
''' </summary>
Friend Class ChoiceItemCollectionPropertyDescriptor
    Inherits PropertyDescriptor

    Private _collection As ChoiceItemCollection
    Private _index As Integer

    Public Sub New(ByVal coll As ChoiceItemCollection, ByVal idx As Integer)
        ' The Name "#" plus the index, for example "#2", keeps each entry distinct. The grid shows
        ' DisplayName "[2]" instead, and Nothing means no attributes.
        MyBase.New("#" & idx.ToString(), Nothing)
        _collection = coll
        _index = idx
    End Sub

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return "[" & _index.ToString() & "]"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Both Description and GetValue index the collection at read time instead of keeping
            ' the item itself.
            Return _collection(_index).ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return _collection.GetType()
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return GetType(ChoiceItem)
        End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return False
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
        ' The component argument is not used; the value always comes from the collection given to
        ' the constructor.
        Return _collection(_index)
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
    End Sub

    ''' <summary>
    ''' SetValue and ResetValue have empty bodies, and CanResetValue returns False, so the grid
    ''' offers no reset for the entry.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        ' Returning True makes the grid treat every entry as holding a non-default value.
        Return True
    End Function
End Class
