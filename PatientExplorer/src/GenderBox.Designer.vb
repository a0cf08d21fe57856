<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenderBox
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenderBox))
        Me.rbtnMale = New System.Windows.Forms.RadioButton()
        Me.rbtnFemale = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'rbtnMale
        '
        resources.ApplyResources(Me.rbtnMale, "rbtnMale")
        Me.rbtnMale.Name = "rbtnMale"
        Me.rbtnMale.Tag = "M"
        Me.ToolTip1.SetToolTip(Me.rbtnMale, resources.GetString("rbtnMale.ToolTip"))
        Me.rbtnMale.UseVisualStyleBackColor = True
        '
        'rbtnFemale
        '
        resources.ApplyResources(Me.rbtnFemale, "rbtnFemale")
        Me.rbtnFemale.Name = "rbtnFemale"
        Me.rbtnFemale.Tag = "F"
        Me.ToolTip1.SetToolTip(Me.rbtnFemale, resources.GetString("rbtnFemale.ToolTip"))
        Me.rbtnFemale.UseVisualStyleBackColor = True
        '
        'GenderBox
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rbtnFemale)
        Me.Controls.Add(Me.rbtnMale)
        Me.Name = "GenderBox"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbtnMale As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnFemale As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
