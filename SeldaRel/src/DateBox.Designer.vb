<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateBox
    Inherits FenraLix.PromptedTextBox

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnDatePicker = New SeldaRel.ClendarButton()
        Me.SuspendLayout()
        '
        'btnDatePicker
        '
        Me.btnDatePicker.Location = New System.Drawing.Point(0, 0)
        Me.btnDatePicker.Name = "btnDatePicker"
        Me.btnDatePicker.Size = New System.Drawing.Size(23, 23)
        Me.btnDatePicker.TabIndex = 0
        Me.btnDatePicker.Text = "..."
        Me.btnDatePicker.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDatePicker.Padding = New System.Windows.Forms.Padding(0)
        Me.btnDatePicker.UseVisualStyleBackColor = True
        '
        'DateBox
        '
        Me.Controls.Add(Me.btnDatePicker)
        Me.ResumeLayout(False)
        Me.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PromptText = "dd-MMM-yyyy"
        Me.MaxLength = 11

    End Sub
    Friend WithEvents btnDatePicker As SeldaRel.ClendarButton
End Class
