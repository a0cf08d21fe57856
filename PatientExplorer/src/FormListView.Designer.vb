<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormListView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormListView))
        Me.lvForm = New System.Windows.Forms.ListView()
        Me.NameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TypeColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EventDateColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilstLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.ilstSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRefreshFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFolderProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsForm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRenameForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRefreshForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFormProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormPropertyPanel1 = New PatientExplorer.FormPropertyPanel()
        Me.cmsFolder.SuspendLayout()
        Me.cmsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvForm
        '
        resources.ApplyResources(Me.lvForm, "lvForm")
        Me.lvForm.AllowDrop = True
        Me.lvForm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn, Me.TypeColumn, Me.EventDateColumn})
        Me.lvForm.FullRowSelect = True
        Me.lvForm.GridLines = True
        Me.lvForm.HideSelection = False
        Me.lvForm.LargeImageList = Me.ilstLarge
        Me.lvForm.MultiSelect = False
        Me.lvForm.Name = "lvForm"
        Me.lvForm.SmallImageList = Me.ilstSmall
        Me.lvForm.UseCompatibleStateImageBehavior = False
        Me.lvForm.View = System.Windows.Forms.View.Details
        '
        'NameColumn
        '
        resources.ApplyResources(Me.NameColumn, "NameColumn")
        '
        'TypeColumn
        '
        resources.ApplyResources(Me.TypeColumn, "TypeColumn")
        '
        'EventDateColumn
        '
        resources.ApplyResources(Me.EventDateColumn, "EventDateColumn")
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
        'cmsFolder
        '
        resources.ApplyResources(Me.cmsFolder, "cmsFolder")
        Me.cmsFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFolder, Me.ToolStripSeparator3, Me.mnuRefreshFolder, Me.ToolStripSeparator4, Me.mnuFolderProperties})
        Me.cmsFolder.Name = "cmsFolder"
        '
        'mnuOpenFolder
        '
        resources.ApplyResources(Me.mnuOpenFolder, "mnuOpenFolder")
        Me.mnuOpenFolder.Name = "mnuOpenFolder"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuRefreshFolder
        '
        resources.ApplyResources(Me.mnuRefreshFolder, "mnuRefreshFolder")
        Me.mnuRefreshFolder.Name = "mnuRefreshFolder"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'mnuFolderProperties
        '
        resources.ApplyResources(Me.mnuFolderProperties, "mnuFolderProperties")
        Me.mnuFolderProperties.Name = "mnuFolderProperties"
        '
        'cmsForm
        '
        resources.ApplyResources(Me.cmsForm, "cmsForm")
        Me.cmsForm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenForm, Me.ToolStripSeparator1, Me.mnuLock, Me.mnuRenameForm, Me.ToolStripSeparator6, Me.mnuDeleteForm, Me.ToolStripSeparator2, Me.mnuRefreshForm, Me.ToolStripSeparator5, Me.mnuFormProperties})
        Me.cmsForm.Name = "cmsForm"
        '
        'mnuOpenForm
        '
        resources.ApplyResources(Me.mnuOpenForm, "mnuOpenForm")
        Me.mnuOpenForm.Name = "mnuOpenForm"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuLock
        '
        resources.ApplyResources(Me.mnuLock, "mnuLock")
        Me.mnuLock.Name = "mnuLock"
        '
        'mnuRenameForm
        '
        resources.ApplyResources(Me.mnuRenameForm, "mnuRenameForm")
        Me.mnuRenameForm.Name = "mnuRenameForm"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'mnuDeleteForm
        '
        resources.ApplyResources(Me.mnuDeleteForm, "mnuDeleteForm")
        Me.mnuDeleteForm.Name = "mnuDeleteForm"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuRefreshForm
        '
        resources.ApplyResources(Me.mnuRefreshForm, "mnuRefreshForm")
        Me.mnuRefreshForm.Name = "mnuRefreshForm"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'mnuFormProperties
        '
        resources.ApplyResources(Me.mnuFormProperties, "mnuFormProperties")
        Me.mnuFormProperties.Name = "mnuFormProperties"
        '
        'FormPropertyPanel1
        '
        resources.ApplyResources(Me.FormPropertyPanel1, "FormPropertyPanel1")
        Me.FormPropertyPanel1.BackColor = System.Drawing.Color.Gainsboro
        Me.FormPropertyPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FormPropertyPanel1.Caption = ""
        Me.FormPropertyPanel1.Name = "FormPropertyPanel1"
        '
        'FormListView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvForm)
        Me.Controls.Add(Me.FormPropertyPanel1)
        Me.Name = "FormListView"
        Me.cmsFolder.ResumeLayout(False)
        Me.cmsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents FormPropertyPanel1 As FormPropertyPanel
    Friend WithEvents lvForm As System.Windows.Forms.ListView
    Friend WithEvents ilstLarge As System.Windows.Forms.ImageList
    Friend WithEvents ilstSmall As System.Windows.Forms.ImageList
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TypeColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsFolder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFolderProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsForm As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenameForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFormProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefreshFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRefreshForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EventDateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator

End Class
