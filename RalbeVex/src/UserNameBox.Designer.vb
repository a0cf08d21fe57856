Partial Class UserNameBox
    Inherits System.Windows.Forms.TextBox

End Class
