''' <summary>
''' Asks for the class of a drug name that is not on file yet. DrugClass is the class chosen in
''' DrugTypeBox (0 Other, 1 Anticoagulants, 2 Inotropes), or -1 when the dialog is cancelled.
''' </summary>
Friend Class AddDrugNameDialog

    Public Property DrugName As String
        Get
            Return txtDrugName.Text
        End Get
        Set(value As String)
            txtDrugName.Text = value
        End Set
    End Property

    Public ReadOnly Property DrugClass As Short
        Get
            If DialogResult = DialogResult.OK Then Return ctlDrugType.DrugTypeID
            Return -1
        End Get
    End Property

End Class
