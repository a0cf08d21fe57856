<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrugTypeBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.rbtnAnticoagulants = New System.Windows.Forms.RadioButton()
        Me.rbtnInotropes = New System.Windows.Forms.RadioButton()
        Me.tbrnOther = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'rbtnAnticoagulants
        '
        Me.rbtnAnticoagulants.AutoSize = True
        Me.rbtnAnticoagulants.Location = New System.Drawing.Point(3, 3)
        Me.rbtnAnticoagulants.Name = "rbtnAnticoagulants"
        Me.rbtnAnticoagulants.Size = New System.Drawing.Size(95, 17)
        Me.rbtnAnticoagulants.TabIndex = 0
        Me.rbtnAnticoagulants.TabStop = True
        Me.rbtnAnticoagulants.Text = "Anticoagulants"
        Me.rbtnAnticoagulants.UseVisualStyleBackColor = True
        '
        'rbtnInotropes
        '
        Me.rbtnInotropes.AutoSize = True
        Me.rbtnInotropes.Location = New System.Drawing.Point(104, 3)
        Me.rbtnInotropes.Name = "rbtnInotropes"
        Me.rbtnInotropes.Size = New System.Drawing.Size(69, 17)
        Me.rbtnInotropes.TabIndex = 1
        Me.rbtnInotropes.TabStop = True
        Me.rbtnInotropes.Text = "Inotropes"
        Me.rbtnInotropes.UseVisualStyleBackColor = True
        '
        'tbrnOther
        '
        Me.tbrnOther.AutoSize = True
        Me.tbrnOther.Checked = True
        Me.tbrnOther.Location = New System.Drawing.Point(179, 3)
        Me.tbrnOther.Name = "tbrnOther"
        Me.tbrnOther.Size = New System.Drawing.Size(51, 17)
        Me.tbrnOther.TabIndex = 2
        Me.tbrnOther.TabStop = True
        Me.tbrnOther.Text = "Other"
        Me.tbrnOther.UseVisualStyleBackColor = True
        '
        'DrugTypeBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbrnOther)
        Me.Controls.Add(Me.rbtnInotropes)
        Me.Controls.Add(Me.rbtnAnticoagulants)
        Me.Name = "DrugTypeBox"
        Me.Size = New System.Drawing.Size(245, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rbtnAnticoagulants As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnInotropes As System.Windows.Forms.RadioButton
    Friend WithEvents tbrnOther As System.Windows.Forms.RadioButton

End Class
