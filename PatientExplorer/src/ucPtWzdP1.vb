' Wizard page control whose constructor only builds the designer-defined layout.
#Region "Patiet Information Wizard"

Friend Class ucPtWzdP1
     Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

    End Sub
End Class
#End Region
