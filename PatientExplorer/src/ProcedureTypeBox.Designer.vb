<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcedureTypeBox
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
        Me.TAVRCheckBox = New System.Windows.Forms.CheckBox()
        Me.SAVRCheckBox = New System.Windows.Forms.CheckBox()
        Me.TMVRCheckBox = New System.Windows.Forms.CheckBox()
        Me.SMVRCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TAVRCheckBox
        '
        Me.TAVRCheckBox.AutoSize = True
        Me.TAVRCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.TAVRCheckBox.Name = "TAVRCheckBox"
        Me.TAVRCheckBox.Size = New System.Drawing.Size(55, 17)
        Me.TAVRCheckBox.TabIndex = 0
        Me.TAVRCheckBox.Text = "TAVR"
        Me.TAVRCheckBox.UseVisualStyleBackColor = True
        '
        'SAVRCheckBox
        '
        Me.SAVRCheckBox.AutoSize = True
        Me.SAVRCheckBox.Location = New System.Drawing.Point(64, 3)
        Me.SAVRCheckBox.Name = "SAVRCheckBox"
        Me.SAVRCheckBox.Size = New System.Drawing.Size(55, 17)
        Me.SAVRCheckBox.TabIndex = 1
        Me.SAVRCheckBox.Text = "SAVR"
        Me.SAVRCheckBox.UseVisualStyleBackColor = True
        '
        'TMVRCheckBox
        '
        Me.TMVRCheckBox.AutoSize = True
        Me.TMVRCheckBox.Location = New System.Drawing.Point(125, 3)
        Me.TMVRCheckBox.Name = "TMVRCheckBox"
        Me.TMVRCheckBox.Size = New System.Drawing.Size(57, 17)
        Me.TMVRCheckBox.TabIndex = 2
        Me.TMVRCheckBox.Text = "TMVR"
        Me.TMVRCheckBox.UseVisualStyleBackColor = True
        '
        'SMVRCheckBox
        '
        Me.SMVRCheckBox.AutoSize = True
        Me.SMVRCheckBox.Location = New System.Drawing.Point(188, 3)
        Me.SMVRCheckBox.Name = "SMVRCheckBox"
        Me.SMVRCheckBox.Size = New System.Drawing.Size(57, 17)
        Me.SMVRCheckBox.TabIndex = 3
        Me.SMVRCheckBox.Text = "SMVR"
        Me.SMVRCheckBox.UseVisualStyleBackColor = True
        '
        'ProcedureTypeBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SMVRCheckBox)
        Me.Controls.Add(Me.TMVRCheckBox)
        Me.Controls.Add(Me.SAVRCheckBox)
        Me.Controls.Add(Me.TAVRCheckBox)
        Me.Name = "ProcedureTypeBox"
        Me.Size = New System.Drawing.Size(249, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TAVRCheckBox As CheckBox
    Friend WithEvents SAVRCheckBox As CheckBox
    Friend WithEvents TMVRCheckBox As CheckBox
    Friend WithEvents SMVRCheckBox As CheckBox
End Class
