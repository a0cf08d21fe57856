<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VinVLocation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VinVLocation))
        Me.AorticCheckBox = New System.Windows.Forms.CheckBox()
        Me.MitralCheckBox = New System.Windows.Forms.CheckBox()
        Me.TricuspidCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'AorticCheckBox
        '
        resources.ApplyResources(Me.AorticCheckBox, "AorticCheckBox")
        Me.AorticCheckBox.Name = "AorticCheckBox"
        Me.AorticCheckBox.UseVisualStyleBackColor = True
        '
        'MitralCheckBox
        '
        resources.ApplyResources(Me.MitralCheckBox, "MitralCheckBox")
        Me.MitralCheckBox.Name = "MitralCheckBox"
        Me.MitralCheckBox.UseVisualStyleBackColor = True
        '
        'TricuspidCheckBox
        '
        resources.ApplyResources(Me.TricuspidCheckBox, "TricuspidCheckBox")
        Me.TricuspidCheckBox.Name = "TricuspidCheckBox"
        Me.TricuspidCheckBox.UseVisualStyleBackColor = True
        '
        'VinVLocation
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TricuspidCheckBox)
        Me.Controls.Add(Me.MitralCheckBox)
        Me.Controls.Add(Me.AorticCheckBox)
        Me.Name = "VinVLocation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AorticCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MitralCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TricuspidCheckBox As System.Windows.Forms.CheckBox

End Class
