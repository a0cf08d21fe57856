<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrustedComputerDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrustedComputerDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.publicPCRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.privatePCRadioButton = New System.Windows.Forms.RadioButton()
        Me.domainUserRadioButton = New System.Windows.Forms.RadioButton()
        Me.sharedUsersRadioButton = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'publicPCRadioButton
        '
        resources.ApplyResources(Me.publicPCRadioButton, "publicPCRadioButton")
        Me.publicPCRadioButton.Name = "publicPCRadioButton"
        Me.publicPCRadioButton.TabStop = True
        Me.publicPCRadioButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'privatePCRadioButton
        '
        resources.ApplyResources(Me.privatePCRadioButton, "privatePCRadioButton")
        Me.privatePCRadioButton.Name = "privatePCRadioButton"
        Me.privatePCRadioButton.TabStop = True
        Me.privatePCRadioButton.UseVisualStyleBackColor = True
        '
        'domainUserRadioButton
        '
        resources.ApplyResources(Me.domainUserRadioButton, "domainUserRadioButton")
        Me.domainUserRadioButton.Name = "domainUserRadioButton"
        Me.domainUserRadioButton.TabStop = True
        Me.domainUserRadioButton.UseVisualStyleBackColor = True
        '
        'sharedUsersRadioButton
        '
        resources.ApplyResources(Me.sharedUsersRadioButton, "sharedUsersRadioButton")
        Me.sharedUsersRadioButton.Name = "sharedUsersRadioButton"
        Me.sharedUsersRadioButton.TabStop = True
        Me.sharedUsersRadioButton.UseVisualStyleBackColor = True
        '
        'TrustedComputerDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sharedUsersRadioButton)
        Me.Controls.Add(Me.domainUserRadioButton)
        Me.Controls.Add(Me.privatePCRadioButton)
        Me.Controls.Add(Me.publicPCRadioButton)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrustedComputerDialog"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents publicPCRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents privatePCRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents domainUserRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents sharedUsersRadioButton As System.Windows.Forms.RadioButton

End Class
