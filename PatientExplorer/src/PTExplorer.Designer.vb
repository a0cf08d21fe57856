<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PTExplorer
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
        Me.ctlPtView = New PatientExplorer.PtView()
        Me.ctlPTSearchPanel = New PatientExplorer.PatientSearchBar()
        Me.SuspendLayout()
        '
        'ctlPtView
        '
        Me.ctlPtView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlPtView.DocListViewFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlPtView.DocTreeFont = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlPtView.Enabled = False
        Me.ctlPtView.Location = New System.Drawing.Point(0, 34)
        Me.ctlPtView.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ctlPtView.Name = "ctlPtView"
        Me.ctlPtView.Size = New System.Drawing.Size(1252, 745)
        Me.ctlPtView.SplitterDistance = 417
        Me.ctlPtView.TabIndex = 2
        Me.ctlPtView.View = System.Windows.Forms.View.Details
        '
        'ctlPTSearchPanel
        '
        Me.ctlPTSearchPanel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ctlPTSearchPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPTSearchPanel.ConnectionString = ""
        Me.ctlPTSearchPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlPTSearchPanel.Enabled = False
        Me.ctlPTSearchPanel.Location = New System.Drawing.Point(0, 0)
        Me.ctlPTSearchPanel.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ctlPTSearchPanel.Name = "ctlPTSearchPanel"
        Me.ctlPTSearchPanel.SelectedPatientID = 0
        Me.ctlPTSearchPanel.Size = New System.Drawing.Size(1252, 34)
        Me.ctlPTSearchPanel.TabIndex = 0
        '
        'PTExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlPtView)
        Me.Controls.Add(Me.ctlPTSearchPanel)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "PTExplorer"
        Me.Size = New System.Drawing.Size(1252, 779)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlPTSearchPanel As PatientExplorer.PatientSearchBar
    Friend WithEvents ctlPtView As PatientExplorer.PtView
End Class
