Public Class DrugTypeBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' 1 is Anticoagulants, 2 Inotropes, 0 Other; any other value set selects Other, so it reads
    ''' back as 0.
    ''' </summary>
    Public Property DrugTypeID() As Short
        Get
            If Me.rbtnAnticoagulants.Checked Then Return 1
            If Me.rbtnInotropes.Checked Then Return 2
            Return 0
        End Get
        Set(Value As Short)
            Select Case Value
                Case 1
                    Me.rbtnAnticoagulants.Checked = True
                Case 2
                    Me.rbtnInotropes.Checked = True
                Case Else
                    Me.tbrnOther.Checked = True
            End Select
        End Set
    End Property

End Class
