<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClinicDocumentTree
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClinicDocumentTree))
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuCloseCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.tvMedicalRecords = New System.Windows.Forms.TreeView()
        Me.mnuReopenCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDocuments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCaseProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrantAccess = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransferCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkHideOther = New System.Windows.Forms.CheckBox()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        '
        'mnuCloseCase
        '
        resources.ApplyResources(Me.mnuCloseCase, "mnuCloseCase")
        Me.mnuCloseCase.Name = "mnuCloseCase"
        '
        'mnuNewCase
        '
        resources.ApplyResources(Me.mnuNewCase, "mnuNewCase")
        Me.mnuNewCase.Name = "mnuNewCase"
        '
        'tvMedicalRecords
        '
        resources.ApplyResources(Me.tvMedicalRecords, "tvMedicalRecords")
        Me.tvMedicalRecords.HideSelection = False
        Me.tvMedicalRecords.ImageList = Me.TreeNodeImageList
        Me.tvMedicalRecords.Name = "tvMedicalRecords"
        Me.tvMedicalRecords.ShowLines = False
        '
        'mnuReopenCase
        '
        resources.ApplyResources(Me.mnuReopenCase, "mnuReopenCase")
        Me.mnuReopenCase.Name = "mnuReopenCase"
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteCase, Me.mnuReopenCase, Me.mnuNewCase, Me.mnuCloseCase, Me.mnuImportDocuments, Me.ToolStripSeparator2, Me.mnuCaseProperties, Me.mnuGrantAccess, Me.mnuTransferCase, Me.ToolStripSeparator3, Me.mnuRefresh})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'mnuDeleteCase
        '
        resources.ApplyResources(Me.mnuDeleteCase, "mnuDeleteCase")
        Me.mnuDeleteCase.Name = "mnuDeleteCase"
        '
        'mnuImportDocuments
        '
        resources.ApplyResources(Me.mnuImportDocuments, "mnuImportDocuments")
        Me.mnuImportDocuments.Name = "mnuImportDocuments"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuCaseProperties
        '
        resources.ApplyResources(Me.mnuCaseProperties, "mnuCaseProperties")
        Me.mnuCaseProperties.Name = "mnuCaseProperties"
        '
        'mnuGrantAccess
        '
        resources.ApplyResources(Me.mnuGrantAccess, "mnuGrantAccess")
        Me.mnuGrantAccess.Name = "mnuGrantAccess"
        '
        'mnuTransferCase
        '
        resources.ApplyResources(Me.mnuTransferCase, "mnuTransferCase")
        Me.mnuTransferCase.Name = "mnuTransferCase"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuRefresh
        '
        resources.ApplyResources(Me.mnuRefresh, "mnuRefresh")
        Me.mnuRefresh.Name = "mnuRefresh"
        '
        'chkHideOther
        '
        resources.ApplyResources(Me.chkHideOther, "chkHideOther")
        Me.chkHideOther.Name = "chkHideOther"
        Me.chkHideOther.UseVisualStyleBackColor = True
        '
        'ClinicDocumentTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvMedicalRecords)
        Me.Controls.Add(Me.chkHideOther)
        Me.Name = "ClinicDocumentTree"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents mnuCloseCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvMedicalRecords As System.Windows.Forms.TreeView
    Friend WithEvents mnuReopenCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportDocuments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCaseProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkHideOther As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGrantAccess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTransferCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
