<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventLogDialog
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
        Dim EventLogIDLabel As System.Windows.Forms.Label
        Dim LogTimeLabel As System.Windows.Forms.Label
        Dim LevelLabel As System.Windows.Forms.Label
        Dim CategoryLabel As System.Windows.Forms.Label
        Dim SourceLabel As System.Windows.Forms.Label
        Dim AccessTypeLabel As System.Windows.Forms.Label
        Dim UserLabel As System.Windows.Forms.Label
        Dim PatientIDLabel As System.Windows.Forms.Label
        Dim EntityIDLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EventLogDialog))
        Me.EventLogDataSet = New RalbeVex.EventLogDataSet()
        Me.vEventLogBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.vEventLogTableAdapter = New RalbeVex.EventLogDataSetTableAdapters.vEventLogTableAdapter()
        Me.TableAdapterManager = New RalbeVex.EventLogDataSetTableAdapters.TableAdapterManager()
        Me.EventLogIDLabel1 = New System.Windows.Forms.Label()
        Me.LogTimeLabel1 = New System.Windows.Forms.Label()
        Me.LevelLabel1 = New System.Windows.Forms.Label()
        Me.CategoryLabel1 = New System.Windows.Forms.Label()
        Me.SourceLabel1 = New System.Windows.Forms.Label()
        Me.AccessTypeLabel1 = New System.Windows.Forms.Label()
        Me.UserLabel1 = New System.Windows.Forms.Label()
        Me.PatientIDLabel1 = New System.Windows.Forms.Label()
        Me.EntityIDLabel1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OKToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RestoreToolStripButton = New System.Windows.Forms.ToolStripButton()
        EventLogIDLabel = New System.Windows.Forms.Label()
        LogTimeLabel = New System.Windows.Forms.Label()
        LevelLabel = New System.Windows.Forms.Label()
        CategoryLabel = New System.Windows.Forms.Label()
        SourceLabel = New System.Windows.Forms.Label()
        AccessTypeLabel = New System.Windows.Forms.Label()
        UserLabel = New System.Windows.Forms.Label()
        PatientIDLabel = New System.Windows.Forms.Label()
        EntityIDLabel = New System.Windows.Forms.Label()
        CType(Me.EventLogDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vEventLogBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EventLogIDLabel
        '
        resources.ApplyResources(EventLogIDLabel, "EventLogIDLabel")
        EventLogIDLabel.Name = "EventLogIDLabel"
        '
        'LogTimeLabel
        '
        resources.ApplyResources(LogTimeLabel, "LogTimeLabel")
        LogTimeLabel.Name = "LogTimeLabel"
        '
        'LevelLabel
        '
        resources.ApplyResources(LevelLabel, "LevelLabel")
        LevelLabel.Name = "LevelLabel"
        '
        'CategoryLabel
        '
        resources.ApplyResources(CategoryLabel, "CategoryLabel")
        CategoryLabel.Name = "CategoryLabel"
        '
        'SourceLabel
        '
        resources.ApplyResources(SourceLabel, "SourceLabel")
        SourceLabel.Name = "SourceLabel"
        '
        'AccessTypeLabel
        '
        resources.ApplyResources(AccessTypeLabel, "AccessTypeLabel")
        AccessTypeLabel.Name = "AccessTypeLabel"
        '
        'UserLabel
        '
        resources.ApplyResources(UserLabel, "UserLabel")
        UserLabel.Name = "UserLabel"
        '
        'PatientIDLabel
        '
        resources.ApplyResources(PatientIDLabel, "PatientIDLabel")
        PatientIDLabel.Name = "PatientIDLabel"
        '
        'EntityIDLabel
        '
        resources.ApplyResources(EntityIDLabel, "EntityIDLabel")
        EntityIDLabel.Name = "EntityIDLabel"
        '
        'EventLogDataSet
        '
        Me.EventLogDataSet.DataSetName = "EventLogDataSet"
        Me.EventLogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vEventLogBindingSource
        '
        Me.vEventLogBindingSource.DataMember = "vEventLog"
        Me.vEventLogBindingSource.DataSource = Me.EventLogDataSet
        '
        'vEventLogTableAdapter
        '
        Me.vEventLogTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.Connection = Nothing
        Me.TableAdapterManager.UpdateOrder = RalbeVex.EventLogDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'EventLogIDLabel1
        '
        resources.ApplyResources(Me.EventLogIDLabel1, "EventLogIDLabel1")
        Me.EventLogIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "EventLogID", True))
        Me.EventLogIDLabel1.Name = "EventLogIDLabel1"
        '
        'LogTimeLabel1
        '
        resources.ApplyResources(Me.LogTimeLabel1, "LogTimeLabel1")
        Me.LogTimeLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "LogTime", True))
        Me.LogTimeLabel1.Name = "LogTimeLabel1"
        '
        'LevelLabel1
        '
        resources.ApplyResources(Me.LevelLabel1, "LevelLabel1")
        Me.LevelLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Level", True))
        Me.LevelLabel1.Name = "LevelLabel1"
        '
        'CategoryLabel1
        '
        resources.ApplyResources(Me.CategoryLabel1, "CategoryLabel1")
        Me.CategoryLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Category", True))
        Me.CategoryLabel1.Name = "CategoryLabel1"
        '
        'SourceLabel1
        '
        resources.ApplyResources(Me.SourceLabel1, "SourceLabel1")
        Me.SourceLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Source", True))
        Me.SourceLabel1.Name = "SourceLabel1"
        '
        'AccessTypeLabel1
        '
        resources.ApplyResources(Me.AccessTypeLabel1, "AccessTypeLabel1")
        Me.AccessTypeLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "AccessType", True))
        Me.AccessTypeLabel1.Name = "AccessTypeLabel1"
        '
        'UserLabel1
        '
        resources.ApplyResources(Me.UserLabel1, "UserLabel1")
        Me.UserLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "User", True))
        Me.UserLabel1.Name = "UserLabel1"
        '
        'PatientIDLabel1
        '
        resources.ApplyResources(Me.PatientIDLabel1, "PatientIDLabel1")
        Me.PatientIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "PatientID", True))
        Me.PatientIDLabel1.Name = "PatientIDLabel1"
        '
        'EntityIDLabel1
        '
        resources.ApplyResources(Me.EntityIDLabel1, "EntityIDLabel1")
        Me.EntityIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "EntityID", True))
        Me.EntityIDLabel1.Name = "EntityIDLabel1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(EventLogIDLabel)
        Me.TabPage1.Controls.Add(Me.EntityIDLabel1)
        Me.TabPage1.Controls.Add(EntityIDLabel)
        Me.TabPage1.Controls.Add(Me.EventLogIDLabel1)
        Me.TabPage1.Controls.Add(Me.PatientIDLabel1)
        Me.TabPage1.Controls.Add(LogTimeLabel)
        Me.TabPage1.Controls.Add(PatientIDLabel)
        Me.TabPage1.Controls.Add(Me.LogTimeLabel1)
        Me.TabPage1.Controls.Add(Me.UserLabel1)
        Me.TabPage1.Controls.Add(LevelLabel)
        Me.TabPage1.Controls.Add(UserLabel)
        Me.TabPage1.Controls.Add(Me.LevelLabel1)
        Me.TabPage1.Controls.Add(Me.AccessTypeLabel1)
        Me.TabPage1.Controls.Add(CategoryLabel)
        Me.TabPage1.Controls.Add(AccessTypeLabel)
        Me.TabPage1.Controls.Add(Me.CategoryLabel1)
        Me.TabPage1.Controls.Add(Me.SourceLabel1)
        Me.TabPage1.Controls.Add(SourceLabel)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.WebBrowser1)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.Name = "WebBrowser1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OKToolStripButton, Me.ToolStripSeparator1, Me.CopyToolStripButton, Me.OpenToolStripButton, Me.RestoreToolStripButton})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'OKToolStripButton
        '
        Me.OKToolStripButton.Image = My.Resources.Resources.exit_icon
        resources.ApplyResources(Me.OKToolStripButton, "OKToolStripButton")
        Me.OKToolStripButton.Name = "OKToolStripButton"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.Image = My.Resources.Resources.copy_icon
        resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.Image = My.Resources.Resources.open
        resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        '
        'RestoreToolStripButton
        '
        Me.RestoreToolStripButton.Image = My.Resources.Resources.Restore
        resources.ApplyResources(Me.RestoreToolStripButton, "RestoreToolStripButton")
        Me.RestoreToolStripButton.Name = "RestoreToolStripButton"
        '
        'EventLogDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EventLogDialog"
        Me.ShowInTaskbar = False
        CType(Me.EventLogDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vEventLogBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EventLogDataSet As RalbeVex.EventLogDataSet
    Friend WithEvents vEventLogBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents vEventLogTableAdapter As RalbeVex.EventLogDataSetTableAdapters.vEventLogTableAdapter
    Friend WithEvents TableAdapterManager As RalbeVex.EventLogDataSetTableAdapters.TableAdapterManager
    Friend WithEvents EventLogIDLabel1 As System.Windows.Forms.Label
    Friend WithEvents LogTimeLabel1 As System.Windows.Forms.Label
    Friend WithEvents LevelLabel1 As System.Windows.Forms.Label
    Friend WithEvents CategoryLabel1 As System.Windows.Forms.Label
    Friend WithEvents SourceLabel1 As System.Windows.Forms.Label
    Friend WithEvents AccessTypeLabel1 As System.Windows.Forms.Label
    Friend WithEvents UserLabel1 As System.Windows.Forms.Label
    Friend WithEvents PatientIDLabel1 As System.Windows.Forms.Label
    Friend WithEvents EntityIDLabel1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents OKToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RestoreToolStripButton As System.Windows.Forms.ToolStripButton
End Class
