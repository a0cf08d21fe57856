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
        Me.btnOK = New System.Windows.Forms.Button()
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
        Me.DocWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.CopyButton = New System.Windows.Forms.Button()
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
        Me.SuspendLayout()
        '
        'EventLogIDLabel
        '
        EventLogIDLabel.AutoSize = True
        EventLogIDLabel.Location = New System.Drawing.Point(18, 17)
        EventLogIDLabel.Name = "EventLogIDLabel"
        EventLogIDLabel.Size = New System.Drawing.Size(73, 13)
        EventLogIDLabel.TabIndex = 2
        EventLogIDLabel.Text = "Event Log ID:"
        '
        'LogTimeLabel
        '
        LogTimeLabel.AutoSize = True
        LogTimeLabel.Location = New System.Drawing.Point(18, 40)
        LogTimeLabel.Name = "LogTimeLabel"
        LogTimeLabel.Size = New System.Drawing.Size(54, 13)
        LogTimeLabel.TabIndex = 4
        LogTimeLabel.Text = "Log Time:"
        '
        'LevelLabel
        '
        LevelLabel.AutoSize = True
        LevelLabel.Location = New System.Drawing.Point(18, 63)
        LevelLabel.Name = "LevelLabel"
        LevelLabel.Size = New System.Drawing.Size(36, 13)
        LevelLabel.TabIndex = 6
        LevelLabel.Text = "Level:"
        '
        'CategoryLabel
        '
        CategoryLabel.AutoSize = True
        CategoryLabel.Location = New System.Drawing.Point(18, 86)
        CategoryLabel.Name = "CategoryLabel"
        CategoryLabel.Size = New System.Drawing.Size(52, 13)
        CategoryLabel.TabIndex = 8
        CategoryLabel.Text = "Category:"
        '
        'SourceLabel
        '
        SourceLabel.AutoSize = True
        SourceLabel.Location = New System.Drawing.Point(18, 109)
        SourceLabel.Name = "SourceLabel"
        SourceLabel.Size = New System.Drawing.Size(44, 13)
        SourceLabel.TabIndex = 10
        SourceLabel.Text = "Source:"
        '
        'AccessTypeLabel
        '
        AccessTypeLabel.AutoSize = True
        AccessTypeLabel.Location = New System.Drawing.Point(18, 132)
        AccessTypeLabel.Name = "AccessTypeLabel"
        AccessTypeLabel.Size = New System.Drawing.Size(72, 13)
        AccessTypeLabel.TabIndex = 12
        AccessTypeLabel.Text = "Access Type:"
        '
        'UserLabel
        '
        UserLabel.AutoSize = True
        UserLabel.Location = New System.Drawing.Point(18, 155)
        UserLabel.Name = "UserLabel"
        UserLabel.Size = New System.Drawing.Size(32, 13)
        UserLabel.TabIndex = 14
        UserLabel.Text = "User:"
        '
        'PatientIDLabel
        '
        PatientIDLabel.AutoSize = True
        PatientIDLabel.Location = New System.Drawing.Point(18, 178)
        PatientIDLabel.Name = "PatientIDLabel"
        PatientIDLabel.Size = New System.Drawing.Size(57, 13)
        PatientIDLabel.TabIndex = 16
        PatientIDLabel.Text = "Patient ID:"
        '
        'EntityIDLabel
        '
        EntityIDLabel.AutoSize = True
        EntityIDLabel.Location = New System.Drawing.Point(18, 201)
        EntityIDLabel.Name = "EntityIDLabel"
        EntityIDLabel.Size = New System.Drawing.Size(50, 13)
        EntityIDLabel.TabIndex = 18
        EntityIDLabel.Text = "Entity ID:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(236, 325)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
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
        Me.EventLogIDLabel1.AutoSize = True
        Me.EventLogIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "EventLogID", True))
        Me.EventLogIDLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EventLogIDLabel1.Location = New System.Drawing.Point(97, 17)
        Me.EventLogIDLabel1.Name = "EventLogIDLabel1"
        Me.EventLogIDLabel1.Size = New System.Drawing.Size(45, 13)
        Me.EventLogIDLabel1.TabIndex = 3
        Me.EventLogIDLabel1.Text = "Label1"
        '
        'LogTimeLabel1
        '
        Me.LogTimeLabel1.AutoSize = True
        Me.LogTimeLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "LogTime", True))
        Me.LogTimeLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogTimeLabel1.Location = New System.Drawing.Point(97, 40)
        Me.LogTimeLabel1.Name = "LogTimeLabel1"
        Me.LogTimeLabel1.Size = New System.Drawing.Size(45, 13)
        Me.LogTimeLabel1.TabIndex = 5
        Me.LogTimeLabel1.Text = "Label1"
        '
        'LevelLabel1
        '
        Me.LevelLabel1.AutoSize = True
        Me.LevelLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Level", True))
        Me.LevelLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LevelLabel1.Location = New System.Drawing.Point(97, 63)
        Me.LevelLabel1.Name = "LevelLabel1"
        Me.LevelLabel1.Size = New System.Drawing.Size(45, 13)
        Me.LevelLabel1.TabIndex = 7
        Me.LevelLabel1.Text = "Label1"
        '
        'CategoryLabel1
        '
        Me.CategoryLabel1.AutoSize = True
        Me.CategoryLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Category", True))
        Me.CategoryLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryLabel1.Location = New System.Drawing.Point(97, 86)
        Me.CategoryLabel1.Name = "CategoryLabel1"
        Me.CategoryLabel1.Size = New System.Drawing.Size(45, 13)
        Me.CategoryLabel1.TabIndex = 9
        Me.CategoryLabel1.Text = "Label1"
        '
        'SourceLabel1
        '
        Me.SourceLabel1.AutoSize = True
        Me.SourceLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "Source", True))
        Me.SourceLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SourceLabel1.Location = New System.Drawing.Point(97, 109)
        Me.SourceLabel1.Name = "SourceLabel1"
        Me.SourceLabel1.Size = New System.Drawing.Size(45, 13)
        Me.SourceLabel1.TabIndex = 11
        Me.SourceLabel1.Text = "Label1"
        '
        'AccessTypeLabel1
        '
        Me.AccessTypeLabel1.AutoSize = True
        Me.AccessTypeLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "AccessType", True))
        Me.AccessTypeLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccessTypeLabel1.Location = New System.Drawing.Point(97, 132)
        Me.AccessTypeLabel1.Name = "AccessTypeLabel1"
        Me.AccessTypeLabel1.Size = New System.Drawing.Size(45, 13)
        Me.AccessTypeLabel1.TabIndex = 13
        Me.AccessTypeLabel1.Text = "Label1"
        '
        'UserLabel1
        '
        Me.UserLabel1.AutoSize = True
        Me.UserLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "User", True))
        Me.UserLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLabel1.Location = New System.Drawing.Point(97, 155)
        Me.UserLabel1.Name = "UserLabel1"
        Me.UserLabel1.Size = New System.Drawing.Size(45, 13)
        Me.UserLabel1.TabIndex = 15
        Me.UserLabel1.Text = "Label1"
        '
        'PatientIDLabel1
        '
        Me.PatientIDLabel1.AutoSize = True
        Me.PatientIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "PatientID", True))
        Me.PatientIDLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PatientIDLabel1.Location = New System.Drawing.Point(97, 178)
        Me.PatientIDLabel1.Name = "PatientIDLabel1"
        Me.PatientIDLabel1.Size = New System.Drawing.Size(45, 13)
        Me.PatientIDLabel1.TabIndex = 17
        Me.PatientIDLabel1.Text = "Label1"
        '
        'EntityIDLabel1
        '
        Me.EntityIDLabel1.AutoSize = True
        Me.EntityIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.vEventLogBindingSource, "EntityID", True))
        Me.EntityIDLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EntityIDLabel1.Location = New System.Drawing.Point(97, 201)
        Me.EntityIDLabel1.Name = "EntityIDLabel1"
        Me.EntityIDLabel1.Size = New System.Drawing.Size(45, 13)
        Me.EntityIDLabel1.TabIndex = 19
        Me.EntityIDLabel1.Text = "Label1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(525, 313)
        Me.TabControl1.TabIndex = 20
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
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(517, 287)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DocWebBrowser)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(517, 287)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DocWebBrowser
        '
        Me.DocWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocWebBrowser.Location = New System.Drawing.Point(3, 3)
        Me.DocWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.DocWebBrowser.Name = "DocWebBrowser"
        Me.DocWebBrowser.Size = New System.Drawing.Size(511, 281)
        Me.DocWebBrowser.TabIndex = 0
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(10, 325)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(67, 23)
        Me.CopyButton.TabIndex = 21
        Me.CopyButton.Text = "Copy"
        Me.CopyButton.UseVisualStyleBackColor = True
        Me.CopyButton.Visible = False
        '
        'EventLogDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 354)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EventLogDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Event Log Dialog"
        CType(Me.EventLogDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vEventLogBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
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
    Friend WithEvents DocWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents CopyButton As System.Windows.Forms.Button
End Class
