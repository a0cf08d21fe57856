' Lets a property grid show a ChoiceItem collapsed as a single "key: caption" line while still
' expanding into its properties.
Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization

Friend Class ChoiceItemConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        ' Only the ChoiceItem-to-String case is handled here. Key "A" with caption "Apple" gives
        ' "A: Apple". All other conversions go to the base converter.
        If destType Is GetType(String) AndAlso TypeOf value Is ChoiceItem Then
            Dim choice As ChoiceItem = CType(value, ChoiceItem)
            Return choice.Key.ToString & ": " & choice.Caption
        End If

        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function
End Class
