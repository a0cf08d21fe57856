<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientInfoBar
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
        Dim lblPID As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PatientInfoBar))
        Me.FileNoLabel = New System.Windows.Forms.Label()
        Me.PatientNameLabel = New System.Windows.Forms.Label()
        Me.SexLabel = New System.Windows.Forms.Label()
        Me.BirthDateLabel = New System.Windows.Forms.Label()
        Me.PHNLabel = New System.Windows.Forms.Label()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PIDLabel = New System.Windows.Forms.Label()
        Me.lblPHN = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImplantationLabel = New System.Windows.Forms.Label()
        lblPID = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPID
        '
        resources.ApplyResources(lblPID, "lblPID")
        lblPID.Name = "lblPID"
        Me.ToolTip1.SetToolTip(lblPID, resources.GetString("lblPID.ToolTip"))
        '
        'FileNoLabel
        '
        resources.ApplyResources(Me.FileNoLabel, "FileNoLabel")
        Me.FileNoLabel.Name = "FileNoLabel"
        Me.ToolTip1.SetToolTip(Me.FileNoLabel, resources.GetString("FileNoLabel.ToolTip"))
        '
        'PatientNameLabel
        '
        resources.ApplyResources(Me.PatientNameLabel, "PatientNameLabel")
        Me.PatientNameLabel.Name = "PatientNameLabel"
        Me.ToolTip1.SetToolTip(Me.PatientNameLabel, resources.GetString("PatientNameLabel.ToolTip"))
        '
        'SexLabel
        '
        resources.ApplyResources(Me.SexLabel, "SexLabel")
        Me.SexLabel.Name = "SexLabel"
        Me.ToolTip1.SetToolTip(Me.SexLabel, resources.GetString("SexLabel.ToolTip"))
        '
        'BirthDateLabel
        '
        resources.ApplyResources(Me.BirthDateLabel, "BirthDateLabel")
        Me.BirthDateLabel.Name = "BirthDateLabel"
        Me.ToolTip1.SetToolTip(Me.BirthDateLabel, resources.GetString("BirthDateLabel.ToolTip"))
        '
        'PHNLabel
        '
        resources.ApplyResources(Me.PHNLabel, "PHNLabel")
        Me.PHNLabel.Name = "PHNLabel"
        Me.ToolTip1.SetToolTip(Me.PHNLabel, resources.GetString("PHNLabel.ToolTip"))
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'PIDLabel
        '
        resources.ApplyResources(Me.PIDLabel, "PIDLabel")
        Me.PIDLabel.Name = "PIDLabel"
        Me.ToolTip1.SetToolTip(Me.PIDLabel, resources.GetString("PIDLabel.ToolTip"))
        '
        'lblPHN
        '
        resources.ApplyResources(Me.lblPHN, "lblPHN")
        Me.lblPHN.Name = "lblPHN"
        Me.ToolTip1.SetToolTip(Me.lblPHN, resources.GetString("lblPHN.ToolTip"))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ImplantationLabel
        '
        resources.ApplyResources(Me.ImplantationLabel, "ImplantationLabel")
        Me.ImplantationLabel.Name = "ImplantationLabel"
        '
        'PatientInfoBar
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ImplantationLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPHN)
        Me.Controls.Add(Me.PIDLabel)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(lblPID)
        Me.Controls.Add(Me.FileNoLabel)
        Me.Controls.Add(Me.PatientNameLabel)
        Me.Controls.Add(Me.SexLabel)
        Me.Controls.Add(Me.BirthDateLabel)
        Me.Controls.Add(Me.PHNLabel)
        Me.Name = "PatientInfoBar"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FileNoLabel As System.Windows.Forms.Label
    Friend WithEvents PatientNameLabel As System.Windows.Forms.Label
    Friend WithEvents SexLabel As System.Windows.Forms.Label
    Friend WithEvents BirthDateLabel As System.Windows.Forms.Label
    Friend WithEvents PHNLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents PIDLabel As System.Windows.Forms.Label
    Friend WithEvents lblPHN As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImplantationLabel As System.Windows.Forms.Label

End Class
