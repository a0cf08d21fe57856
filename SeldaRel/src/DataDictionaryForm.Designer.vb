<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataDictionaryForm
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
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScript = New System.Windows.Forms.ToolStripMenuItem()
        Me.DDItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctlDDViewer = New SeldaRel.DataDictionaryViewer()
        Me.tmrStart = New System.Windows.Forms.Timer(Me.components)
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFullControl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefinition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 703)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1075, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuScript, Me.mnuView})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1075, 28)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(108, 26)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'mnuScript
        '
        Me.mnuScript.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DDItemsToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuAllToExcel})
        Me.mnuScript.Name = "mnuScript"
        Me.mnuScript.Size = New System.Drawing.Size(59, 24)
        Me.mnuScript.Text = "&Script"
        Me.mnuScript.Visible = False
        '
        'DDItemsToolStripMenuItem
        '
        Me.DDItemsToolStripMenuItem.Name = "DDItemsToolStripMenuItem"
        Me.DDItemsToolStripMenuItem.Size = New System.Drawing.Size(203, 26)
        Me.DDItemsToolStripMenuItem.Text = "DD_Items"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(200, 6)
        '
        'mnuAllToExcel
        '
        Me.mnuAllToExcel.Name = "mnuAllToExcel"
        Me.mnuAllToExcel.Size = New System.Drawing.Size(203, 26)
        Me.mnuAllToExcel.Text = "All Tables to Excel"
        '
        'ctlDDViewer
        '
        Me.ctlDDViewer.ConnectionString = ""
        Me.ctlDDViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDDViewer.EditLevel = SeldaRel.DDItemView.EditLevels.FullControl
        Me.ctlDDViewer.Location = New System.Drawing.Point(0, 28)
        Me.ctlDDViewer.Margin = New System.Windows.Forms.Padding(5)
        Me.ctlDDViewer.Name = "ctlDDViewer"
        Me.ctlDDViewer.Size = New System.Drawing.Size(1075, 675)
        Me.ctlDDViewer.TabIndex = 6
        Me.ctlDDViewer.ViewType = SeldaRel.DataDictionaryViewer.ViewTypes.None
        '
        'tmrStart
        '
        Me.tmrStart.Interval = 10
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFullControl, Me.mnuDefinition, Me.mnuReadOnly})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(53, 24)
        Me.mnuView.Text = "&View"
        Me.mnuView.Visible = False
        '
        'mnuFullControl
        '
        Me.mnuFullControl.Name = "mnuFullControl"
        Me.mnuFullControl.Size = New System.Drawing.Size(181, 26)
        Me.mnuFullControl.Text = "Full control"
        '
        'mnuDefinition
        '
        Me.mnuDefinition.Name = "mnuDefinition"
        Me.mnuDefinition.Size = New System.Drawing.Size(181, 26)
        Me.mnuDefinition.Text = "Definition"
        '
        'mnuReadOnly
        '
        Me.mnuReadOnly.Name = "mnuReadOnly"
        Me.mnuReadOnly.Size = New System.Drawing.Size(181, 26)
        Me.mnuReadOnly.Text = "Read-only"
        '
        'DataDictionaryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1075, 725)
        Me.Controls.Add(Me.ctlDDViewer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "DataDictionaryForm"
        Me.Text = "Data dictionary"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuScript As ToolStripMenuItem
    Friend WithEvents DDItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ctlDDViewer As DataDictionaryViewer
    Friend WithEvents tmrStart As Timer
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuAllToExcel As ToolStripMenuItem
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuFullControl As ToolStripMenuItem
    Friend WithEvents mnuDefinition As ToolStripMenuItem
    Friend WithEvents mnuReadOnly As ToolStripMenuItem
End Class
