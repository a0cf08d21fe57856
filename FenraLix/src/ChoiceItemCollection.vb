' A typed list of ChoiceItem built on CollectionBase. It implements ICustomTypeDescriptor so a
' property grid shows each element as its own property instead of the collection's real members.
' GetProperties builds one descriptor per index on each call. The other interface members defer to
' TypeDescriptor with noCustomTypeDesc set to True, which gives the default reflection answers
' without calling back into this class. GetPropertyOwner hands the collection itself to every
' descriptor.
Imports System.ComponentModel

Public Class ChoiceItemCollection
    Inherits CollectionBase
    Implements ICustomTypeDescriptor

    Public Sub Add(ByVal emp As ChoiceItem)
        List.Add(emp)
    End Sub
    Public Sub Remove(ByVal emp As ChoiceItem)
        List.Remove(emp)
    End Sub
    ''' <summary>
    ''' Casts the stored object back to ChoiceItem. An index outside 0 to Count-1 throws from
    ''' CollectionBase.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As ChoiceItem
        Get
            Return CType(List.Item(index), ChoiceItem)
        End Get
    End Property

    ' Implementation of interface ICustomTypeDescriptor 

    Public Function GetProperties(ByVal attributes() As Attribute) _
       As PropertyDescriptorCollection _
       Implements ICustomTypeDescriptor.GetProperties

        ' Ignores the attribute filter, so a filtered request gets the same per-element set.
        Return GetProperties()
    End Function

    Public Function GetProperties() _
       As PropertyDescriptorCollection _
       Implements ICustomTypeDescriptor.GetProperties

        ' Rebuilt on every call, so it always matches the current Count. With 3 items, indices 0,
        ' 1 and 2 give three descriptors. An empty collection gives an empty descriptor
        ' collection.
        Dim Props As New PropertyDescriptorCollection(Nothing)
        For i As Integer = 0 To List.Count - 1
            Dim prop As New ChoiceItemCollectionPropertyDescriptor(Me, i)
            Props.Add(prop)
        Next
        Return Props
    End Function

    Public Function GetAttributes() As AttributeCollection _
     Implements ICustomTypeDescriptor.GetAttributes
        ' The True argument makes TypeDescriptor skip this type's own ICustomTypeDescriptor, which
        ' would otherwise recurse back into these methods.
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String _
     Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String _
     Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As TypeConverter _
     Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As EventDescriptor _
     Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As PropertyDescriptor _
     Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As Type) As Object _
    Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As EventDescriptorCollection _
     Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As Attribute) _
     As EventDescriptorCollection _
     Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    Public Function GetPropertyOwner( _
     ByVal pd As PropertyDescriptor) As Object _
     Implements ICustomTypeDescriptor.GetPropertyOwner
        ' The element descriptors are created against this collection, so the collection is
        ' returned as the owner for any descriptor.
        Return Me
    End Function
End Class
