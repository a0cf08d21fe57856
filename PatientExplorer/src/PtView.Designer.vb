<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PtView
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ctlObjectPanel = New PatientExplorer.TaskPanel()
        Me.ctlFormListView = New PatientExplorer.FormListView()
        Me.ctlPatientInfo = New PatientExplorer.PatientInfoBar()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 66)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ctlObjectPanel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlFormListView)
        Me.SplitContainer1.Size = New System.Drawing.Size(1020, 496)
        Me.SplitContainer1.SplitterDistance = 340
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 2
        '
        'ctlObjectPanel
        '
        Me.ctlObjectPanel.CanViewPatientInfo = False
        Me.ctlObjectPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlObjectPanel.Location = New System.Drawing.Point(0, 0)
        Me.ctlObjectPanel.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ctlObjectPanel.Name = "ctlObjectPanel"
        Me.ctlObjectPanel.SelectedItem = ""
        Me.ctlObjectPanel.Size = New System.Drawing.Size(340, 496)
        Me.ctlObjectPanel.TabIndex = 0
        '
        'ctlFormListView
        '
        Me.ctlFormListView.BackColor = System.Drawing.Color.White
        Me.ctlFormListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlFormListView.Location = New System.Drawing.Point(0, 0)
        Me.ctlFormListView.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ctlFormListView.Name = "ctlFormListView"
        Me.ctlFormListView.Size = New System.Drawing.Size(675, 496)
        Me.ctlFormListView.TabIndex = 0
        Me.ctlFormListView.View = System.Windows.Forms.View.Details
        '
        'ctlPatientInfo
        '
        Me.ctlPatientInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ctlPatientInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPatientInfo.DeleteButtonEnabled = False
        Me.ctlPatientInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlPatientInfo.Location = New System.Drawing.Point(0, 0)
        Me.ctlPatientInfo.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ctlPatientInfo.Name = "ctlPatientInfo"
        Me.ctlPatientInfo.OpenResult = False
        Me.ctlPatientInfo.Size = New System.Drawing.Size(1020, 66)
        Me.ctlPatientInfo.TabIndex = 0
        '
        'PtView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ctlPatientInfo)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "PtView"
        Me.Size = New System.Drawing.Size(1020, 562)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlPatientInfo As PatientInfoBar
    Friend WithEvents ctlObjectPanel As TaskPanel
    Friend WithEvents ctlFormListView As FormListView
    Friend WithEvents SplitContainer1 As SplitContainer
End Class
