<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CasePermissionItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CasePermissionItem))
        Me.rbtnFullControl = New System.Windows.Forms.RadioButton()
        Me.rbtnModify = New System.Windows.Forms.RadioButton()
        Me.rbtnRead = New System.Windows.Forms.RadioButton()
        Me.rbtnNoAccess = New System.Windows.Forms.RadioButton()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'rbtnFullControl
        '
        resources.ApplyResources(Me.rbtnFullControl, "rbtnFullControl")
        Me.rbtnFullControl.Name = "rbtnFullControl"
        Me.rbtnFullControl.Tag = "255"
        Me.rbtnFullControl.UseVisualStyleBackColor = True
        '
        'rbtnModify
        '
        resources.ApplyResources(Me.rbtnModify, "rbtnModify")
        Me.rbtnModify.Name = "rbtnModify"
        Me.rbtnModify.Tag = "3"
        Me.rbtnModify.UseVisualStyleBackColor = True
        '
        'rbtnRead
        '
        resources.ApplyResources(Me.rbtnRead, "rbtnRead")
        Me.rbtnRead.Name = "rbtnRead"
        Me.rbtnRead.Tag = "1"
        Me.rbtnRead.UseVisualStyleBackColor = True
        '
        'rbtnNoAccess
        '
        resources.ApplyResources(Me.rbtnNoAccess, "rbtnNoAccess")
        Me.rbtnNoAccess.Checked = True
        Me.rbtnNoAccess.Name = "rbtnNoAccess"
        Me.rbtnNoAccess.TabStop = True
        Me.rbtnNoAccess.Tag = "0"
        Me.rbtnNoAccess.UseVisualStyleBackColor = True
        '
        'lblCaption
        '
        resources.ApplyResources(Me.lblCaption, "lblCaption")
        Me.lblCaption.Name = "lblCaption"
        '
        'CasePermissionItem
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rbtnNoAccess)
        Me.Controls.Add(Me.rbtnRead)
        Me.Controls.Add(Me.rbtnModify)
        Me.Controls.Add(Me.rbtnFullControl)
        Me.Controls.Add(Me.lblCaption)
        Me.Name = "CasePermissionItem"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rbtnFullControl As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnModify As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnRead As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNoAccess As System.Windows.Forms.RadioButton
    Friend WithEvents lblCaption As System.Windows.Forms.Label
End Class
