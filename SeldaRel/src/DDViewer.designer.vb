<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DDViewer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvCategory = New SeldaRel.MyTreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ctlDefinition = New SeldaRel.DDItemView()
        Me.ctlCatView = New SeldaRel.CategoryView()
        Me.ctlReader = New SeldaRel.DDItemReader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddCategory = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvCategory)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlDefinition)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlCatView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctlReader)
        Me.SplitContainer1.Size = New System.Drawing.Size(704, 527)
        Me.SplitContainer1.SplitterDistance = 233
        Me.SplitContainer1.TabIndex = 0
        '
        'tvCategory
        '
        Me.tvCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCategory.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.tvCategory.FullRowSelect = True
        Me.tvCategory.HideSelection = False
        Me.tvCategory.ImageIndex = 0
        Me.tvCategory.ImageList = Me.TreeNodeImageList
        Me.tvCategory.Location = New System.Drawing.Point(0, 0)
        Me.tvCategory.Name = "tvCategory"
        Me.tvCategory.SelectedImageIndex = 0
        Me.tvCategory.Size = New System.Drawing.Size(233, 527)
        Me.tvCategory.StateImageList = Me.TreeNodeImageList
        Me.tvCategory.TabIndex = 0
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "xmlicon.png")
        '
        'ctlDefinition
        '
        Me.ctlDefinition.ButtonVisible = True
        Me.ctlDefinition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDefinition.EditLevel = SeldaRel.DDItemView.EditLevels.FullControl
        Me.ctlDefinition.Location = New System.Drawing.Point(0, 0)
        Me.ctlDefinition.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlDefinition.Name = "ctlDefinition"
        Me.ctlDefinition.Size = New System.Drawing.Size(467, 527)
        Me.ctlDefinition.TabIndex = 0
        '
        'ctlCatView
        '
        Me.ctlCatView.Location = New System.Drawing.Point(0, 0)
        Me.ctlCatView.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ctlCatView.Name = "ctlCatView"
        Me.ctlCatView.Size = New System.Drawing.Size(466, 358)
        Me.ctlCatView.TabIndex = 1
        Me.ctlCatView.Visible = False
        '
        'ctlReader
        '
        Me.ctlReader.BackColor = System.Drawing.Color.White
        Me.ctlReader.CaptionBackColor = System.Drawing.Color.Gainsboro
        Me.ctlReader.FullView = True
        Me.ctlReader.Location = New System.Drawing.Point(0, 0)
        Me.ctlReader.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ctlReader.Name = "ctlReader"
        Me.ctlReader.Size = New System.Drawing.Size(536, 336)
        Me.ctlReader.TabIndex = 2
        Me.ctlReader.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddCategory})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(148, 26)
        '
        'mnuAddCategory
        '
        Me.mnuAddCategory.Name = "mnuAddCategory"
        Me.mnuAddCategory.Size = New System.Drawing.Size(147, 22)
        Me.mnuAddCategory.Text = "Add Category"
        '
        'DDViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "DDViewer"
        Me.Size = New System.Drawing.Size(704, 527)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents tvCategory As SeldaRel.MyTreeView
    Friend WithEvents ctlDefinition As SeldaRel.DDItemView
    Friend WithEvents TreeNodeImageList As ImageList
    Friend WithEvents ctlCatView As CategoryView
    Friend WithEvents ctlReader As DDItemReader
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents mnuAddCategory As ToolStripMenuItem
End Class
