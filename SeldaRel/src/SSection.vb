' Marks a section on the page that draws nothing and writes no data; its value is the category
' name, which Parse defaults to the element ID, as it does the description.
Option Explicit On
Imports System.Xml

Public Class SSection
    Inherits PageElement

    Public Sub New(baseFont As Font, styles As Styles)
        MyBase.New(baseFont, styles, "")

    End Sub

    Public Overrides Sub WriteData(xb As DalviZo.DalviZo)

    End Sub

    ''' <summary>
    ''' The setter ignores its input, so the value is fixed by CategoryName.
    ''' </summary>
    Public Overrides Property Value As String
        Get
            Return CategoryName
        End Get
        Set(value As String)

        End Set
    End Property

    Public Overrides Sub Parse(xNode As XmlNode)
        MyBase.Parse(xNode)
        ' Runs after the base Parse so the ID is already read when it fills empty fields.
        If CategoryName.Length = 0 Then
            CategoryName = ID
        End If
        If Description.Length = 0 Then
            Description = ID
        End If

    End Sub

    Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)

    End Sub


End Class
