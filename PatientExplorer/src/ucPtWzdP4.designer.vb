<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucPtWzdP4
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ctlDemographic = New PatientExplorer.DemographicPanel()
        Me.SuspendLayout()
        '
        'ctlDemographic
        '
        Me.ctlDemographic.FirstName = ""
        Me.ctlDemographic.IsNew = False
        Me.ctlDemographic.LastName = ""
        Me.ctlDemographic.Location = New System.Drawing.Point(12, 3)
        Me.ctlDemographic.Name = "ctlDemographic"
        Me.ctlDemographic.PatientID = 0
        Me.ctlDemographic.Identifier = ""
        Me.ctlDemographic.Size = New System.Drawing.Size(474, 321)
        Me.ctlDemographic.TabIndex = 0
        '
        'ucPtWzdP4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlDemographic)
        Me.Name = "ucPtWzdP4"
        Me.Size = New System.Drawing.Size(500, 320)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlDemographic As DemographicPanel
End Class
