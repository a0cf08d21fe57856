<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SingleChoiceForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.ctlSingleChoice = New FenraLix.SingleChoice()
		Me.SuspendLayout()
		'
		'ctlSingleChoice
		'
		Me.ctlSingleChoice.AllowsOther = False
		Me.ctlSingleChoice.CustomizeOtherTextBoxLocation = False
		Me.ctlSingleChoice.LayoutDirection = FenraLix.SingleChoice.LayoutDicections.Horizontal
		Me.ctlSingleChoice.Location = New System.Drawing.Point(3, 3)
		Me.ctlSingleChoice.Name = "ctlSingleChoice"
		Me.ctlSingleChoice.NullValue = ""
		Me.ctlSingleChoice.OtherTextboxLocation = New System.Drawing.Point(0, 0)
		Me.ctlSingleChoice.OtherTextboxWidth = 0
		Me.ctlSingleChoice.OtherValueFormat = ""
		Me.ctlSingleChoice.Size = New System.Drawing.Size(411, 256)
		Me.ctlSingleChoice.Spacing = 0
		Me.ctlSingleChoice.TabIndex = 1
		Me.ctlSingleChoice.Value = ""
		'
		'SingleChoiceForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(431, 308)
		Me.ControlBox = False
		Me.Controls.Add(Me.ctlSingleChoice)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SingleChoiceForm"
		Me.Padding = New System.Windows.Forms.Padding(10)
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ctlSingleChoice As SingleChoice
End Class
