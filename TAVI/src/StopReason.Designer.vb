<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StopReason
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
        Me.ctlSpecify = New FenraLix.OptionBox()
        Me.ctlStopReason = New FenraLix.OptionBox()
        Me.SuspendLayout()
        '
        'ctlSpecify
        '
        Me.ctlSpecify.AllowsOther = False
        Me.ctlSpecify.BackColor = System.Drawing.Color.White
        Me.ctlSpecify.BorderStyle = FenraLix.OptionBox.BorderStyles.Solid
        Me.ctlSpecify.ButtonSize = 16
        Me.ctlSpecify.Enabled = False
        Me.ctlSpecify.FocusSelect = True
        Me.ctlSpecify.Location = New System.Drawing.Point(0, 27)
        Me.ctlSpecify.Name = "ctlSpecify"
        Me.ctlSpecify.OtherTextBoxWidth = 96
        Me.ctlSpecify.PromptFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSpecify.PromptForeColor = System.Drawing.SystemColors.GrayText
        Me.ctlSpecify.PromptText = "Please provide adverse effect in detail"
        Me.ctlSpecify.Size = New System.Drawing.Size(247, 20)
        Me.ctlSpecify.TabIndex = 13
        Me.ctlSpecify.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ctlSpecify.Value = ""
        '
        'ctlStopReason
        '
        Me.ctlStopReason.AllowsOther = False
        Me.ctlStopReason.BackColor = System.Drawing.Color.White
        Me.ctlStopReason.BorderStyle = FenraLix.OptionBox.BorderStyles.Solid
        Me.ctlStopReason.ButtonSize = 16
        Me.ctlStopReason.FocusSelect = True
        Me.ctlStopReason.Location = New System.Drawing.Point(0, 0)
        Me.ctlStopReason.Name = "ctlStopReason"
        Me.ctlStopReason.OtherTextBoxWidth = 96
        Me.ctlStopReason.PromptFont = Nothing
        Me.ctlStopReason.PromptForeColor = System.Drawing.SystemColors.GrayText
        Me.ctlStopReason.PromptText = ""
        Me.ctlStopReason.Size = New System.Drawing.Size(247, 20)
        Me.ctlStopReason.TabIndex = 12
        Me.ctlStopReason.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ctlStopReason.Value = ""
        '
        'StopReason
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ctlSpecify)
        Me.Controls.Add(Me.ctlStopReason)
        Me.Name = "StopReason"
        Me.Size = New System.Drawing.Size(251, 51)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlSpecify As FenraLix.OptionBox
    Friend WithEvents ctlStopReason As FenraLix.OptionBox

End Class
