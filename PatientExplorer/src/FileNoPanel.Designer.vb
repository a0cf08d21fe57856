<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileNoPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileNoPanel))
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HospitalNameLabel = New System.Windows.Forms.Label()
        Me.ApprovalRadioButton = New System.Windows.Forms.RadioButton()
        Me.SalesRadioButton = New System.Windows.Forms.RadioButton()
        Me.ApprovalFileNoLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SalesFileNoLabel = New System.Windows.Forms.Label()
        Me.SalesOnlyRadioButton = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        resources.ApplyResources(Me.TitleLabel, "TitleLabel")
        Me.TitleLabel.Name = "TitleLabel"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'HospitalNameLabel
        '
        resources.ApplyResources(Me.HospitalNameLabel, "HospitalNameLabel")
        Me.HospitalNameLabel.Name = "HospitalNameLabel"
        '
        'ApprovalRadioButton
        '
        resources.ApplyResources(Me.ApprovalRadioButton, "ApprovalRadioButton")
        Me.ApprovalRadioButton.Name = "ApprovalRadioButton"
        Me.ApprovalRadioButton.TabStop = True
        Me.ApprovalRadioButton.Tag = "1"
        Me.ApprovalRadioButton.UseVisualStyleBackColor = True
        '
        'SalesRadioButton
        '
        resources.ApplyResources(Me.SalesRadioButton, "SalesRadioButton")
        Me.SalesRadioButton.Name = "SalesRadioButton"
        Me.SalesRadioButton.TabStop = True
        Me.SalesRadioButton.Tag = ""
        Me.SalesRadioButton.UseVisualStyleBackColor = True
        '
        'ApprovalFileNoLabel
        '
        resources.ApplyResources(Me.ApprovalFileNoLabel, "ApprovalFileNoLabel")
        Me.ApprovalFileNoLabel.Name = "ApprovalFileNoLabel"
        Me.ApprovalFileNoLabel.Tag = "1"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.SalesFileNoLabel)
        Me.Panel1.Controls.Add(Me.SalesOnlyRadioButton)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'SalesFileNoLabel
        '
        resources.ApplyResources(Me.SalesFileNoLabel, "SalesFileNoLabel")
        Me.SalesFileNoLabel.Name = "SalesFileNoLabel"
        Me.SalesFileNoLabel.Tag = "3"
        '
        'SalesOnlyRadioButton
        '
        resources.ApplyResources(Me.SalesOnlyRadioButton, "SalesOnlyRadioButton")
        Me.SalesOnlyRadioButton.Checked = True
        Me.SalesOnlyRadioButton.Name = "SalesOnlyRadioButton"
        Me.SalesOnlyRadioButton.TabStop = True
        Me.SalesOnlyRadioButton.Tag = "3"
        Me.SalesOnlyRadioButton.UseVisualStyleBackColor = True
        '
        'FileNoPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SalesRadioButton)
        Me.Controls.Add(Me.ApprovalRadioButton)
        Me.Controls.Add(Me.HospitalNameLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ApprovalFileNoLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Name = "FileNoPanel"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HospitalNameLabel As System.Windows.Forms.Label
    Friend WithEvents ApprovalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SalesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ApprovalFileNoLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SalesFileNoLabel As System.Windows.Forms.Label
    Friend WithEvents SalesOnlyRadioButton As System.Windows.Forms.RadioButton

End Class
