<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PatientView))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ctlStudyTree = New PatientExplorer.StudyTree()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ctlFormListView = New PatientExplorer.PtFormListView()
        Me.ilstLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.ilstSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.ctlListItemPropertyPanel = New PatientExplorer.ListItemPropertyPanel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReopenStudyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseStudyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LockAllDocumentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnlockAllDocumentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.StudyPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddStudyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteStudyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransferStudyToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.UnlockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctlPatientInfo = New PatientExplorer.PatientInfoBar()
        Me.ctlPTSearchPanel = New PatientExplorer.PatientSearchBar()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.ctlStudyTree)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlFormListView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlListItemPropertyPanel)
        '
        'ctlStudyTree
        '
        resources.ApplyResources(Me.ctlStudyTree, "ctlStudyTree")
        Me.ctlStudyTree.ImageList = Me.TreeNodeImageList
        Me.ctlStudyTree.Name = "ctlStudyTree"
        Me.ctlStudyTree.PatientID = 0
        Me.ctlStudyTree.PatientName = Nothing
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "cfold16.ico")
        Me.TreeNodeImageList.Images.SetKeyName(1, "ofold16.ico")
        Me.TreeNodeImageList.Images.SetKeyName(2, "lockedfolder.png")
        '
        'ctlFormListView
        '
        resources.ApplyResources(Me.ctlFormListView, "ctlFormListView")
        Me.ctlFormListView.AllowDrop = True
        Me.ctlFormListView.DataReview = False
        Me.ctlFormListView.FullRowSelect = True
        Me.ctlFormListView.GridLines = True
        Me.ctlFormListView.HideSelection = False
        Me.ctlFormListView.LargeImageList = Me.ilstLarge
        Me.ctlFormListView.MultiSelect = False
        Me.ctlFormListView.Name = "ctlFormListView"
        Me.ctlFormListView.SmallImageList = Me.ilstSmall
        Me.ctlFormListView.UseCompatibleStateImageBehavior = False
        Me.ctlFormListView.View = System.Windows.Forms.View.Details
        '
        'ilstLarge
        '
        Me.ilstLarge.ImageStream = CType(resources.GetObject("ilstLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstLarge.TransparentColor = System.Drawing.Color.Transparent
        Me.ilstLarge.Images.SetKeyName(0, "folder32.png")
        Me.ilstLarge.Images.SetKeyName(1, "new_form32.ico")
        Me.ilstLarge.Images.SetKeyName(2, "text_file_32.png")
        Me.ilstLarge.Images.SetKeyName(3, "Lock32.png")
        Me.ilstLarge.Images.SetKeyName(4, "Picturesicon32.png")
        Me.ilstLarge.Images.SetKeyName(5, "audtioicon32.png")
        Me.ilstLarge.Images.SetKeyName(6, "videoicon32.png")
        Me.ilstLarge.Images.SetKeyName(7, "word32.png")
        Me.ilstLarge.Images.SetKeyName(8, "excel32.png")
        Me.ilstLarge.Images.SetKeyName(9, "ppt32.png")
        Me.ilstLarge.Images.SetKeyName(10, "pdf32.png")
        Me.ilstLarge.Images.SetKeyName(11, "notebook32.png")
        Me.ilstLarge.Images.SetKeyName(12, "notes32.png")
        Me.ilstLarge.Images.SetKeyName(13, "infopath32.png")
        Me.ilstLarge.Images.SetKeyName(14, "OneNote32.png")
        Me.ilstLarge.Images.SetKeyName(15, "checked_text_file_32.png")
        '
        'ilstSmall
        '
        Me.ilstSmall.ImageStream = CType(resources.GetObject("ilstSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ilstSmall.Images.SetKeyName(0, "folder16.png")
        Me.ilstSmall.Images.SetKeyName(1, "new_doc16.ico")
        Me.ilstSmall.Images.SetKeyName(2, "text_file_16.png")
        Me.ilstSmall.Images.SetKeyName(3, "Lock16.png")
        Me.ilstSmall.Images.SetKeyName(4, "Picturesicon16.png")
        Me.ilstSmall.Images.SetKeyName(5, "audtioicon16.png")
        Me.ilstSmall.Images.SetKeyName(6, "videoicon16.png")
        Me.ilstSmall.Images.SetKeyName(7, "word.png")
        Me.ilstSmall.Images.SetKeyName(8, "excel16.png")
        Me.ilstSmall.Images.SetKeyName(9, "ppt16.png")
        Me.ilstSmall.Images.SetKeyName(10, "pdf.png")
        Me.ilstSmall.Images.SetKeyName(11, "infopass16.png")
        Me.ilstSmall.Images.SetKeyName(12, "OneNote16.png")
        Me.ilstSmall.Images.SetKeyName(13, "notebook16.png")
        Me.ilstSmall.Images.SetKeyName(14, "notes16.png")
        Me.ilstSmall.Images.SetKeyName(15, "checked_text_file_16.png")
        '
        'ctlListItemPropertyPanel
        '
        resources.ApplyResources(Me.ctlListItemPropertyPanel, "ctlListItemPropertyPanel")
        Me.ctlListItemPropertyPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ctlListItemPropertyPanel.Name = "ctlListItemPropertyPanel"
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReopenStudyToolStripMenuItem, Me.CloseStudyToolStripMenuItem, Me.ToolStripSeparator1, Me.LockAllDocumentsToolStripMenuItem, Me.UnlockAllDocumentsToolStripMenuItem, Me.ToolStripSeparator8, Me.StudyPropertiesToolStripMenuItem, Me.ToolStripSeparator9, Me.AddStudyToolStripMenuItem, Me.DeleteStudyToolStripMenuItem, Me.TransferStudyToToolStripMenuItem, Me.ToolStripSeparator2, Me.RefreshToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'ReopenStudyToolStripMenuItem
        '
        resources.ApplyResources(Me.ReopenStudyToolStripMenuItem, "ReopenStudyToolStripMenuItem")
        Me.ReopenStudyToolStripMenuItem.Name = "ReopenStudyToolStripMenuItem"
        '
        'CloseStudyToolStripMenuItem
        '
        resources.ApplyResources(Me.CloseStudyToolStripMenuItem, "CloseStudyToolStripMenuItem")
        Me.CloseStudyToolStripMenuItem.Name = "CloseStudyToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'LockAllDocumentsToolStripMenuItem
        '
        resources.ApplyResources(Me.LockAllDocumentsToolStripMenuItem, "LockAllDocumentsToolStripMenuItem")
        Me.LockAllDocumentsToolStripMenuItem.Name = "LockAllDocumentsToolStripMenuItem"
        '
        'UnlockAllDocumentsToolStripMenuItem
        '
        resources.ApplyResources(Me.UnlockAllDocumentsToolStripMenuItem, "UnlockAllDocumentsToolStripMenuItem")
        Me.UnlockAllDocumentsToolStripMenuItem.Name = "UnlockAllDocumentsToolStripMenuItem"
        '
        'ToolStripSeparator8
        '
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'StudyPropertiesToolStripMenuItem
        '
        resources.ApplyResources(Me.StudyPropertiesToolStripMenuItem, "StudyPropertiesToolStripMenuItem")
        Me.StudyPropertiesToolStripMenuItem.Name = "StudyPropertiesToolStripMenuItem"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'AddStudyToolStripMenuItem
        '
        resources.ApplyResources(Me.AddStudyToolStripMenuItem, "AddStudyToolStripMenuItem")
        Me.AddStudyToolStripMenuItem.Name = "AddStudyToolStripMenuItem"
        '
        'DeleteStudyToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteStudyToolStripMenuItem, "DeleteStudyToolStripMenuItem")
        Me.DeleteStudyToolStripMenuItem.Name = "DeleteStudyToolStripMenuItem"
        '
        'TransferStudyToToolStripMenuItem
        '
        resources.ApplyResources(Me.TransferStudyToToolStripMenuItem, "TransferStudyToToolStripMenuItem")
        Me.TransferStudyToToolStripMenuItem.Name = "TransferStudyToToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'RefreshToolStripMenuItem
        '
        resources.ApplyResources(Me.RefreshToolStripMenuItem, "RefreshToolStripMenuItem")
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        '
        'ContextMenuStrip2
        '
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        Me.ContextMenuStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.UnlockToolStripMenuItem, Me.RenameToolStripMenuItem, Me.ToolStripSeparator4, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator6, Me.PropertiesToolStripMenuItem, Me.ToolStripSeparator7, Me.ViewToolStripMenuItem, Me.ToolStripSeparator5, Me.RefreshToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'UnlockToolStripMenuItem
        '
        resources.ApplyResources(Me.UnlockToolStripMenuItem, "UnlockToolStripMenuItem")
        Me.UnlockToolStripMenuItem.Name = "UnlockToolStripMenuItem"
        '
        'RenameToolStripMenuItem
        '
        resources.ApplyResources(Me.RenameToolStripMenuItem, "RenameToolStripMenuItem")
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'PropertiesToolStripMenuItem
        '
        resources.ApplyResources(Me.PropertiesToolStripMenuItem, "PropertiesToolStripMenuItem")
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'ViewToolStripMenuItem
        '
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LargeIconToolStripMenuItem, Me.SmallIconToolStripMenuItem, Me.ListToolStripMenuItem, Me.DetailsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        '
        'LargeIconToolStripMenuItem
        '
        resources.ApplyResources(Me.LargeIconToolStripMenuItem, "LargeIconToolStripMenuItem")
        Me.LargeIconToolStripMenuItem.Name = "LargeIconToolStripMenuItem"
        '
        'SmallIconToolStripMenuItem
        '
        resources.ApplyResources(Me.SmallIconToolStripMenuItem, "SmallIconToolStripMenuItem")
        Me.SmallIconToolStripMenuItem.Name = "SmallIconToolStripMenuItem"
        '
        'ListToolStripMenuItem
        '
        resources.ApplyResources(Me.ListToolStripMenuItem, "ListToolStripMenuItem")
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        '
        'DetailsToolStripMenuItem
        '
        resources.ApplyResources(Me.DetailsToolStripMenuItem, "DetailsToolStripMenuItem")
        Me.DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'RefreshToolStripMenuItem1
        '
        resources.ApplyResources(Me.RefreshToolStripMenuItem1, "RefreshToolStripMenuItem1")
        Me.RefreshToolStripMenuItem1.Name = "RefreshToolStripMenuItem1"
        '
        'ctlPatientInfo
        '
        resources.ApplyResources(Me.ctlPatientInfo, "ctlPatientInfo")
        Me.ctlPatientInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ctlPatientInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPatientInfo.CanViewPatientID = False
        Me.ctlPatientInfo.DeleteButtonEnabled = False
        Me.ctlPatientInfo.Name = "ctlPatientInfo"
        Me.ctlPatientInfo.OpenResult = False
        '
        'ctlPTSearchPanel
        '
        resources.ApplyResources(Me.ctlPTSearchPanel, "ctlPTSearchPanel")
        Me.ctlPTSearchPanel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ctlPTSearchPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPTSearchPanel.CanAddNewPatient = True
        Me.ctlPTSearchPanel.ConnectionString = ""
        Me.ctlPTSearchPanel.Name = "ctlPTSearchPanel"
        Me.ctlPTSearchPanel.SelectedPatientID = 0
        '
        'PatientView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ctlPatientInfo)
        Me.Controls.Add(Me.ctlPTSearchPanel)
        Me.Name = "PatientView"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlPatientInfo As PatientExplorer.PatientInfoBar
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ctlStudyTree As PatientExplorer.StudyTree
    Friend WithEvents ctlListItemPropertyPanel As PatientExplorer.ListItemPropertyPanel
    Friend WithEvents ctlFormListView As PatientExplorer.PtFormListView
    Friend WithEvents ctlPTSearchPanel As PatientSearchBar
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ilstLarge As System.Windows.Forms.ImageList
    Friend WithEvents ilstSmall As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReopenStudyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseStudyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StudyPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransferStudyToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UnlockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeIconToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockAllDocumentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnlockAllDocumentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddStudyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteStudyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
