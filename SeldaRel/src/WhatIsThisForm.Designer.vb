<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WhatIsThisForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
      Me.ctlDdReader = New DDItemReader()
      Me.SuspendLayout()
      '
      'ctlDdReader
      '
      Me.ctlDdReader.BackColor = System.Drawing.Color.White
      Me.ctlDdReader.CaptionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
      Me.ctlDdReader.Dock = System.Windows.Forms.DockStyle.Fill
      Me.ctlDdReader.FullView = False
      Me.ctlDdReader.Location = New System.Drawing.Point(0, 0)
      Me.ctlDdReader.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
      Me.ctlDdReader.Name = "ctlDdReader"
      Me.ctlDdReader.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
      Me.ctlDdReader.Size = New System.Drawing.Size(685, 509)
      Me.ctlDdReader.TabIndex = 0
      '
      'WhatIsThisForm
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(685, 509)
      Me.Controls.Add(Me.ctlDdReader)
      Me.Name = "WhatIsThisForm"
      Me.Text = "What is this?"
      Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlDdReader As DDItemReader
End Class
