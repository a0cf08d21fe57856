<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDItemReaderSh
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
        Me.ctlReader = New SeldaRel.DDItemReader()
        Me.SuspendLayout()
        '
        'ctlReader
        '
        Me.ctlReader.ItemName = Nothing
        Me.ctlReader.Location = New System.Drawing.Point(0, 0)
        Me.ctlReader.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlReader.Name = "ctlReader"
        Me.ctlReader.Size = New System.Drawing.Size(481, 417)
        Me.ctlReader.TabIndex = 0
        '
        'DDItemReaderSh
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.ctlReader)
        Me.Name = "DDItemReaderSh"
        Me.Size = New System.Drawing.Size(510, 453)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlReader As SeldaRel.DDItemReader

End Class
