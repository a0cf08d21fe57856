<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataDictionaryViewer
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnCatView = New System.Windows.Forms.ToolStripButton()
        Me.btnTableView = New System.Windows.Forms.ToolStripButton()
        Me.btnLayoutView = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripButton()
        Me.mnuAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblLookingFor = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbtnSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnExcel = New System.Windows.Forms.ToolStripButton()
        Me.ctlPageLayout = New SeldaRel.PageLayoutViewer()
        Me.ctlDdViewer = New SeldaRel.DDViewer()
        Me.ctlDataTableView = New SeldaRel.DataTableView()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCatView, Me.btnTableView, Me.btnLayoutView, Me.ToolStripSeparator2, Me.mnuRefresh, Me.mnuAdd, Me.ToolStripSeparator1, Me.lblLookingFor, Me.txtSearch, Me.tsbtnSearch, Me.ToolStripSeparator3, Me.tsbtnExcel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(700, 27)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCatView
        '
        Me.btnCatView.Checked = True
        Me.btnCatView.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnCatView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCatView.Image = My.Resources.Resources.C
        Me.btnCatView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCatView.Name = "btnCatView"
        Me.btnCatView.Size = New System.Drawing.Size(24, 24)
        Me.btnCatView.Text = "Category View"
        '
        'btnTableView
        '
        Me.btnTableView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableView.Image = My.Resources.Resources.T
        Me.btnTableView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableView.Name = "btnTableView"
        Me.btnTableView.Size = New System.Drawing.Size(24, 24)
        Me.btnTableView.Text = "Table View"
        Me.btnTableView.Visible = False
        '
        'btnLayoutView
        '
        Me.btnLayoutView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLayoutView.Image = My.Resources.Resources.P
        Me.btnLayoutView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayoutView.Name = "btnLayoutView"
        Me.btnLayoutView.Size = New System.Drawing.Size(24, 24)
        Me.btnLayoutView.Text = "Page View"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'mnuRefresh
        '
        Me.mnuRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuRefresh.Image = My.Resources.Resources.refresh
        Me.mnuRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(24, 24)
        Me.mnuRefresh.Text = "Refresh"
        '
        'mnuAdd
        '
        Me.mnuAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuAdd.Image = My.Resources.Resources.Add_icon
        Me.mnuAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(24, 24)
        Me.mnuAdd.Text = "New Item"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'lblLookingFor
        '
        Me.lblLookingFor.Name = "lblLookingFor"
        Me.lblLookingFor.Size = New System.Drawing.Size(71, 24)
        Me.lblLookingFor.Text = "Looking for:"
        '
        'txtSearch
        '
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(132, 27)
        Me.txtSearch.TextBox.MinimumSize = New System.Drawing.Size(132, 0)
        '
        'tsbtnSearch
        '
        Me.tsbtnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSearch.Image = My.Resources.Resources.search
        Me.tsbtnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSearch.Name = "tsbtnSearch"
        Me.tsbtnSearch.Size = New System.Drawing.Size(24, 24)
        Me.tsbtnSearch.Text = "Perform Searching"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'tsbtnExcel
        '
        Me.tsbtnExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnExcel.Image = My.Resources.Resources.to_excel
        Me.tsbtnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExcel.Name = "tsbtnExcel"
        Me.tsbtnExcel.Size = New System.Drawing.Size(24, 24)
        Me.tsbtnExcel.Text = "Export to Excel"
        '
        'ctlPageLayout
        '
        Me.ctlPageLayout.EditLevel = SeldaRel.DDItemView.EditLevels.FullControl
        Me.ctlPageLayout.FolderPanelWidth = 228
        Me.ctlPageLayout.Location = New System.Drawing.Point(0, 27)
        Me.ctlPageLayout.Name = "ctlPageLayout"
        Me.ctlPageLayout.Size = New System.Drawing.Size(700, 484)
        Me.ctlPageLayout.TabIndex = 6
        Me.ctlPageLayout.ViewType = SeldaRel.PageLayoutViewer.ViewTypes.Root
        Me.ctlPageLayout.Visible = False
        '
        'ctlDdViewer
        '
        Me.ctlDdViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDdViewer.EditLevel = SeldaRel.DDItemView.EditLevels.FullControl
        Me.ctlDdViewer.FolderPanelWidth = 229
        Me.ctlDdViewer.Location = New System.Drawing.Point(0, 27)
        Me.ctlDdViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlDdViewer.Name = "ctlDdViewer"
        Me.ctlDdViewer.Size = New System.Drawing.Size(700, 484)
        Me.ctlDdViewer.TabIndex = 4
        Me.ctlDdViewer.ViewType = SeldaRel.DDViewer.ViewTypes.Root
        '
        'ctlDataTableView
        '
        Me.ctlDataTableView.Location = New System.Drawing.Point(0, 26)
        Me.ctlDataTableView.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlDataTableView.Name = "ctlDataTableView"
        Me.ctlDataTableView.Size = New System.Drawing.Size(664, 402)
        Me.ctlDataTableView.TabIndex = 5
        Me.ctlDataTableView.Visible = False
        '
        'DataDictionaryViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlPageLayout)
        Me.Controls.Add(Me.ctlDdViewer)
        Me.Controls.Add(Me.ctlDataTableView)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "DataDictionaryViewer"
        Me.Size = New System.Drawing.Size(700, 511)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ctlDataTableView As SeldaRel.DataTableView
    Friend WithEvents ctlDdViewer As SeldaRel.DDViewer
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents mnuRefresh As ToolStripButton
    Friend WithEvents mnuAdd As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents txtSearch As ToolStripTextBox
    Friend WithEvents tsbtnSearch As ToolStripButton
    Friend WithEvents lblLookingFor As ToolStripLabel
    Friend WithEvents btnCatView As ToolStripButton
    Friend WithEvents btnTableView As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsbtnExcel As ToolStripButton
    Friend WithEvents btnLayoutView As ToolStripButton
    Friend WithEvents ctlPageLayout As SeldaRel.PageLayoutViewer
End Class
