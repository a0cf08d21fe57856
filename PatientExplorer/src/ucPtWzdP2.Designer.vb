<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPtWzdP2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPtWzdP2))
        Me.rbtByName = New System.Windows.Forms.RadioButton()
        Me.ctlPHN = New System.Windows.Forms.TextBox()
        Me.rbtByPhn = New System.Windows.Forms.RadioButton()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'rbtByName
        '
        resources.ApplyResources(Me.rbtByName, "rbtByName")
        Me.rbtByName.Checked = True
        Me.rbtByName.Name = "rbtByName"
        Me.rbtByName.TabStop = True
        Me.rbtByName.UseVisualStyleBackColor = True
        '
        'ctlPHN
        '
        resources.ApplyResources(Me.ctlPHN, "ctlPHN")
        Me.ctlPHN.Name = "ctlPHN"
        '
        'rbtByPhn
        '
        resources.ApplyResources(Me.rbtByPhn, "rbtByPhn")
        Me.rbtByPhn.Name = "rbtByPhn"
        Me.rbtByPhn.UseVisualStyleBackColor = True
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'ucPtWzdP2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rbtByName)
        Me.Controls.Add(Me.ctlPHN)
        Me.Controls.Add(Me.rbtByPhn)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "ucPtWzdP2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rbtByName As RadioButton
    Friend WithEvents ctlPHN As TextBox
    Friend WithEvents rbtByPhn As RadioButton
    Friend WithEvents lblDesc As Label
    Friend WithEvents lblTitle As Label
End Class
