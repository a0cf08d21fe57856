<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MedsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MedsForm))
        Me.ctlPage1 = New TAVI.MedicationPage()
        Me.SuspendLayout()
        '
        'ctlPage1
        '
        Me.ctlPage1.BackColor = System.Drawing.Color.White
        Me.ctlPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPage1.Location = New System.Drawing.Point(0, 0)
        Me.ctlPage1.Name = "ctlPage1"
        Me.ctlPage1.ReadOnly = False
        Me.ctlPage1.Size = New System.Drawing.Size(812, 1088)
        Me.ctlPage1.TabIndex = 0
        '
        'MedsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.ctlPage1)
        Me.Name = "MedsForm"
        Me.Size = New System.Drawing.Size(886, 775)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlPage1 As TAVI.MedicationPage

End Class
