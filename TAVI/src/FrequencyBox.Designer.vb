<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrequencyBox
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
        Me.chkPRN = New System.Windows.Forms.CheckBox()
        Me.cboFrequency = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'chkPRN
        '
        Me.chkPRN.AutoSize = True
        Me.chkPRN.Location = New System.Drawing.Point(159, 2)
        Me.chkPRN.Name = "chkPRN"
        Me.chkPRN.Size = New System.Drawing.Size(49, 17)
        Me.chkPRN.TabIndex = 12
        Me.chkPRN.Text = "PRN"
        Me.chkPRN.UseVisualStyleBackColor = True
        '
        'cboFrequency
        '
        Me.cboFrequency.FormattingEnabled = True
        Me.cboFrequency.Location = New System.Drawing.Point(0, 0)
        Me.cboFrequency.Name = "cboFrequency"
        Me.cboFrequency.Size = New System.Drawing.Size(144, 21)
        Me.cboFrequency.TabIndex = 11
        '
        'FrequencyBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.chkPRN)
        Me.Controls.Add(Me.cboFrequency)
        Me.Name = "FrequencyBox"
        Me.Size = New System.Drawing.Size(209, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkPRN As System.Windows.Forms.CheckBox
    Friend WithEvents cboFrequency As System.Windows.Forms.ComboBox

End Class
