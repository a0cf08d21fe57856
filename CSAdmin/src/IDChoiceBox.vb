Imports System.ComponentModel
Imports FenraLix

''' <summary>
''' A drop-down list of ItemWithID choices whose value is the chosen ID: the base of the type,
''' status, access level and authentication boxes of SystemUserDialog.
''' </summary>
Friend MustInherit Class IDChoiceBox
    Inherits ComboBox

    Public Event ValueChanged As EventHandler

    Protected Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>
    ''' -1 when nothing is chosen; an ID that is not in the list clears the choice.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property SelectedID As Integer
        Get
            Return If(SelectedItem Is Nothing, -1, CType(SelectedItem, ItemWithID).ID)
        End Get
        Set(value As Integer)
            SelectedIndex = Items.Cast(Of ItemWithID)().ToList().FindIndex(Function(item) item.ID = value)
        End Set
    End Property

    Protected Sub AddChoice(id As Integer, name As String)
        Items.Add(New ItemWithID(id, name))
    End Sub

    ''' <summary>
    ''' Adds each value of the enum that passes the filter once, under the first of its names; the
    ''' later names of a value are aliases.
    ''' </summary>
    Protected Sub AddEnumChoices(enumType As Type, include As Func(Of Integer, Boolean))
        For Each field As Reflection.FieldInfo In enumType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            Dim id As Integer = CInt(field.GetValue(Nothing))
            If include(id) AndAlso Not Items.Cast(Of ItemWithID)().Any(Function(item) item.ID = id) Then
                AddChoice(id, field.Name)
            End If
        Next
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent ValueChanged(Me, e)
    End Sub
End Class
