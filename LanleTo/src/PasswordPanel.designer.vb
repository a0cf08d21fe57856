<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PasswordPanel))
        Me.imgSpecial = New System.Windows.Forms.PictureBox()
        Me.imgNum = New System.Windows.Forms.PictureBox()
        Me.imgAlpha = New System.Windows.Forms.PictureBox()
        Me.imgLength = New System.Windows.Forms.PictureBox()
        Me.imgPass2 = New System.Windows.Forms.PictureBox()
        Me.imgPass1 = New System.Windows.Forms.PictureBox()
        Me.lblSpeclal = New System.Windows.Forms.Label()
        Me.lblNumber = New System.Windows.Forms.Label()
        Me.lblUppercase = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.ConfirmPasswordTextBox = New System.Windows.Forms.TextBox()
        Me.NewPasswordTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.imgSpecial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPass2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPass1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgSpecial
        '
        resources.ApplyResources(Me.imgSpecial, "imgSpecial")
        Me.imgSpecial.Image = Global.LanleTo.My.Resources.Resources.fail_icon
        Me.imgSpecial.Name = "imgSpecial"
        Me.imgSpecial.TabStop = False
        '
        'imgNum
        '
        resources.ApplyResources(Me.imgNum, "imgNum")
        Me.imgNum.Image = Global.LanleTo.My.Resources.Resources.fail_icon
        Me.imgNum.Name = "imgNum"
        Me.imgNum.TabStop = False
        '
        'imgAlpha
        '
        resources.ApplyResources(Me.imgAlpha, "imgAlpha")
        Me.imgAlpha.Image = Global.LanleTo.My.Resources.Resources.fail_icon
        Me.imgAlpha.Name = "imgAlpha"
        Me.imgAlpha.TabStop = False
        '
        'imgLength
        '
        resources.ApplyResources(Me.imgLength, "imgLength")
        Me.imgLength.Image = Global.LanleTo.My.Resources.Resources.fail_icon
        Me.imgLength.Name = "imgLength"
        Me.imgLength.TabStop = False
        '
        'imgPass2
        '
        resources.ApplyResources(Me.imgPass2, "imgPass2")
        Me.imgPass2.Image = Global.LanleTo.My.Resources.Resources.fail_icon
        Me.imgPass2.Name = "imgPass2"
        Me.imgPass2.TabStop = False
        '
        'imgPass1
        '
        resources.ApplyResources(Me.imgPass1, "imgPass1")
        Me.imgPass1.Image = Global.LanleTo.My.Resources.Resources.success_icon
        Me.imgPass1.Name = "imgPass1"
        Me.imgPass1.TabStop = False
        '
        'lblSpeclal
        '
        resources.ApplyResources(Me.lblSpeclal, "lblSpeclal")
        Me.lblSpeclal.ForeColor = System.Drawing.Color.Red
        Me.lblSpeclal.Name = "lblSpeclal"
        '
        'lblNumber
        '
        resources.ApplyResources(Me.lblNumber, "lblNumber")
        Me.lblNumber.ForeColor = System.Drawing.Color.Red
        Me.lblNumber.Name = "lblNumber"
        '
        'lblUppercase
        '
        resources.ApplyResources(Me.lblUppercase, "lblUppercase")
        Me.lblUppercase.ForeColor = System.Drawing.Color.Red
        Me.lblUppercase.Name = "lblUppercase"
        '
        'lblLength
        '
        resources.ApplyResources(Me.lblLength, "lblLength")
        Me.lblLength.ForeColor = System.Drawing.Color.Red
        Me.lblLength.Name = "lblLength"
        '
        'ConfirmPasswordTextBox
        '
        resources.ApplyResources(Me.ConfirmPasswordTextBox, "ConfirmPasswordTextBox")
        Me.ConfirmPasswordTextBox.Name = "ConfirmPasswordTextBox"
        '
        'NewPasswordTextBox
        '
        resources.ApplyResources(Me.NewPasswordTextBox, "NewPasswordTextBox")
        Me.NewPasswordTextBox.Name = "NewPasswordTextBox"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PasswordPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.imgSpecial)
        Me.Controls.Add(Me.imgNum)
        Me.Controls.Add(Me.imgAlpha)
        Me.Controls.Add(Me.imgLength)
        Me.Controls.Add(Me.imgPass2)
        Me.Controls.Add(Me.imgPass1)
        Me.Controls.Add(Me.lblSpeclal)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.lblUppercase)
        Me.Controls.Add(Me.lblLength)
        Me.Controls.Add(Me.ConfirmPasswordTextBox)
        Me.Controls.Add(Me.NewPasswordTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "PasswordPanel"
        CType(Me.imgSpecial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPass2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPass1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgSpecial As PictureBox
    Friend WithEvents imgNum As PictureBox
    Friend WithEvents imgAlpha As PictureBox
    Friend WithEvents imgLength As PictureBox
    Friend WithEvents imgPass2 As PictureBox
    Friend WithEvents imgPass1 As PictureBox
    Friend WithEvents lblSpeclal As Label
    Friend WithEvents lblNumber As Label
    Friend WithEvents lblUppercase As Label
    Friend WithEvents lblLength As Label
    Friend WithEvents ConfirmPasswordTextBox As TextBox
    Friend WithEvents NewPasswordTextBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
