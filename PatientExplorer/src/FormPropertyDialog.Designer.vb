<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormPropertyDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim CaseIDLabel As System.Windows.Forms.Label
        Dim CaseTypeNameLabel As System.Windows.Forms.Label
        Dim FormIDLabel As System.Windows.Forms.Label
        Dim FormTypeNameLabel As System.Windows.Forms.Label
        Dim PatientIDLabel As System.Windows.Forms.Label
        Dim InstitutionNameLabel As System.Windows.Forms.Label
        Dim StartDateLabel As System.Windows.Forms.Label
        Dim CaseStatusNameLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPropertyDialog))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FormPropertyDataSet = New PatientExplorer.FormPropertyDataSet()
        Me.FormPropertiesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FormPropertiesTableAdapter = New PatientExplorer.FormPropertyDataSetTableAdapters.FormPropertiesTableAdapter()
        Me.TableAdapterManager = New PatientExplorer.FormPropertyDataSetTableAdapters.TableAdapterManager()
        Me.CaseIDLabel1 = New System.Windows.Forms.TextBox()
        Me.CaseTypeNameLabel1 = New System.Windows.Forms.TextBox()
        Me.FormIDLabel1 = New System.Windows.Forms.TextBox()
        Me.FormTypeNameLabel1 = New System.Windows.Forms.TextBox()
        Me.PatientIDLabel1 = New System.Windows.Forms.TextBox()
        Me.InstitutionNameLabel1 = New System.Windows.Forms.TextBox()
        Me.StartDateLabel1 = New System.Windows.Forms.TextBox()
        Me.CaseStatusNameLabel1 = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgvFormHistory = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuViewDataBeforeChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormHistoryBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FormHistoryTableAdapter = New PatientExplorer.FormPropertyDataSetTableAdapters.FormHistoryTableAdapter()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EventLogID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CaseIDLabel = New System.Windows.Forms.Label()
        CaseTypeNameLabel = New System.Windows.Forms.Label()
        FormIDLabel = New System.Windows.Forms.Label()
        FormTypeNameLabel = New System.Windows.Forms.Label()
        PatientIDLabel = New System.Windows.Forms.Label()
        InstitutionNameLabel = New System.Windows.Forms.Label()
        StartDateLabel = New System.Windows.Forms.Label()
        CaseStatusNameLabel = New System.Windows.Forms.Label()
        CType(Me.FormPropertyDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormPropertiesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvFormHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.FormHistoryBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CaseIDLabel
        '
        resources.ApplyResources(CaseIDLabel, "CaseIDLabel")
        CaseIDLabel.Name = "CaseIDLabel"
        '
        'CaseTypeNameLabel
        '
        resources.ApplyResources(CaseTypeNameLabel, "CaseTypeNameLabel")
        CaseTypeNameLabel.Name = "CaseTypeNameLabel"
        '
        'FormIDLabel
        '
        resources.ApplyResources(FormIDLabel, "FormIDLabel")
        FormIDLabel.Name = "FormIDLabel"
        '
        'FormTypeNameLabel
        '
        resources.ApplyResources(FormTypeNameLabel, "FormTypeNameLabel")
        FormTypeNameLabel.Name = "FormTypeNameLabel"
        '
        'PatientIDLabel
        '
        resources.ApplyResources(PatientIDLabel, "PatientIDLabel")
        PatientIDLabel.Name = "PatientIDLabel"
        '
        'InstitutionNameLabel
        '
        resources.ApplyResources(InstitutionNameLabel, "InstitutionNameLabel")
        InstitutionNameLabel.Name = "InstitutionNameLabel"
        '
        'StartDateLabel
        '
        resources.ApplyResources(StartDateLabel, "StartDateLabel")
        StartDateLabel.Name = "StartDateLabel"
        '
        'CaseStatusNameLabel
        '
        resources.ApplyResources(CaseStatusNameLabel, "CaseStatusNameLabel")
        CaseStatusNameLabel.Name = "CaseStatusNameLabel"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'FormPropertyDataSet
        '
        Me.FormPropertyDataSet.DataSetName = "FormPropertyDataSet"
        Me.FormPropertyDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'FormPropertiesBindingSource
        '
        Me.FormPropertiesBindingSource.DataMember = "FormProperties"
        Me.FormPropertiesBindingSource.DataSource = Me.FormPropertyDataSet
        '
        'FormPropertiesTableAdapter
        '
        Me.FormPropertiesTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.Connection = Nothing
        Me.TableAdapterManager.UpdateOrder = PatientExplorer.FormPropertyDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'CaseIDLabel1
        '
        resources.ApplyResources(Me.CaseIDLabel1, "CaseIDLabel1")
        Me.CaseIDLabel1.BackColor = System.Drawing.Color.White
        Me.CaseIDLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CaseIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "CaseID", True))
        Me.CaseIDLabel1.Name = "CaseIDLabel1"
        Me.CaseIDLabel1.ReadOnly = True
        '
        'CaseTypeNameLabel1
        '
        resources.ApplyResources(Me.CaseTypeNameLabel1, "CaseTypeNameLabel1")
        Me.CaseTypeNameLabel1.BackColor = System.Drawing.Color.White
        Me.CaseTypeNameLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CaseTypeNameLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "CaseTypeName", True))
        Me.CaseTypeNameLabel1.Name = "CaseTypeNameLabel1"
        Me.CaseTypeNameLabel1.ReadOnly = True
        '
        'FormIDLabel1
        '
        resources.ApplyResources(Me.FormIDLabel1, "FormIDLabel1")
        Me.FormIDLabel1.BackColor = System.Drawing.Color.White
        Me.FormIDLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FormIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "FormID", True))
        Me.FormIDLabel1.Name = "FormIDLabel1"
        Me.FormIDLabel1.ReadOnly = True
        '
        'FormTypeNameLabel1
        '
        resources.ApplyResources(Me.FormTypeNameLabel1, "FormTypeNameLabel1")
        Me.FormTypeNameLabel1.BackColor = System.Drawing.Color.White
        Me.FormTypeNameLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FormTypeNameLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "FormTypeName", True))
        Me.FormTypeNameLabel1.Name = "FormTypeNameLabel1"
        Me.FormTypeNameLabel1.ReadOnly = True
        '
        'PatientIDLabel1
        '
        resources.ApplyResources(Me.PatientIDLabel1, "PatientIDLabel1")
        Me.PatientIDLabel1.BackColor = System.Drawing.Color.White
        Me.PatientIDLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PatientIDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "PatientID", True))
        Me.PatientIDLabel1.Name = "PatientIDLabel1"
        Me.PatientIDLabel1.ReadOnly = True
        '
        'InstitutionNameLabel1
        '
        resources.ApplyResources(Me.InstitutionNameLabel1, "InstitutionNameLabel1")
        Me.InstitutionNameLabel1.BackColor = System.Drawing.Color.White
        Me.InstitutionNameLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InstitutionNameLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "InstitutionName", True))
        Me.InstitutionNameLabel1.Name = "InstitutionNameLabel1"
        Me.InstitutionNameLabel1.ReadOnly = True
        '
        'StartDateLabel1
        '
        resources.ApplyResources(Me.StartDateLabel1, "StartDateLabel1")
        Me.StartDateLabel1.BackColor = System.Drawing.Color.White
        Me.StartDateLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StartDateLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "StartDate", True))
        Me.StartDateLabel1.Name = "StartDateLabel1"
        Me.StartDateLabel1.ReadOnly = True
        '
        'CaseStatusNameLabel1
        '
        resources.ApplyResources(Me.CaseStatusNameLabel1, "CaseStatusNameLabel1")
        Me.CaseStatusNameLabel1.BackColor = System.Drawing.Color.White
        Me.CaseStatusNameLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CaseStatusNameLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormPropertiesBindingSource, "CaseStatusName", True))
        Me.CaseStatusNameLabel1.Name = "CaseStatusNameLabel1"
        Me.CaseStatusNameLabel1.ReadOnly = True
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Controls.Add(CaseIDLabel)
        Me.TabPage1.Controls.Add(Me.CaseStatusNameLabel1)
        Me.TabPage1.Controls.Add(CaseStatusNameLabel)
        Me.TabPage1.Controls.Add(Me.CaseIDLabel1)
        Me.TabPage1.Controls.Add(Me.StartDateLabel1)
        Me.TabPage1.Controls.Add(CaseTypeNameLabel)
        Me.TabPage1.Controls.Add(StartDateLabel)
        Me.TabPage1.Controls.Add(Me.CaseTypeNameLabel1)
        Me.TabPage1.Controls.Add(Me.InstitutionNameLabel1)
        Me.TabPage1.Controls.Add(FormIDLabel)
        Me.TabPage1.Controls.Add(InstitutionNameLabel)
        Me.TabPage1.Controls.Add(Me.FormIDLabel1)
        Me.TabPage1.Controls.Add(FormTypeNameLabel)
        Me.TabPage1.Controls.Add(Me.FormTypeNameLabel1)
        Me.TabPage1.Controls.Add(PatientIDLabel)
        Me.TabPage1.Controls.Add(Me.PatientIDLabel1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Controls.Add(Me.dgvFormHistory)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgvFormHistory
        '
        resources.ApplyResources(Me.dgvFormHistory, "dgvFormHistory")
        Me.dgvFormHistory.AllowUserToAddRows = False
        Me.dgvFormHistory.AllowUserToDeleteRows = False
        Me.dgvFormHistory.AutoGenerateColumns = False
        Me.dgvFormHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFormHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.EventLogID})
        Me.dgvFormHistory.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvFormHistory.DataSource = Me.FormHistoryBindingSource
        Me.dgvFormHistory.Name = "dgvFormHistory"
        Me.dgvFormHistory.ReadOnly = True
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewDataBeforeChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'mnuViewDataBeforeChange
        '
        resources.ApplyResources(Me.mnuViewDataBeforeChange, "mnuViewDataBeforeChange")
        Me.mnuViewDataBeforeChange.Name = "mnuViewDataBeforeChange"
        '
        'FormHistoryBindingSource
        '
        Me.FormHistoryBindingSource.DataMember = "FormHistory"
        Me.FormHistoryBindingSource.DataSource = Me.FormPropertyDataSet
        '
        'FormHistoryTableAdapter
        '
        Me.FormHistoryTableAdapter.ClearBeforeFill = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "DateTime"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "AccessType"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "UserName"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'EventLogID
        '
        Me.EventLogID.DataPropertyName = "EventLogID"
        resources.ApplyResources(Me.EventLogID, "EventLogID")
        Me.EventLogID.Name = "EventLogID"
        Me.EventLogID.ReadOnly = True
        '
        'FormPropertyDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPropertyDialog"
        Me.ShowInTaskbar = False
        CType(Me.FormPropertyDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormPropertiesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvFormHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.FormHistoryBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents FormPropertyDataSet As PatientExplorer.FormPropertyDataSet
    Friend WithEvents FormPropertiesBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FormPropertiesTableAdapter As PatientExplorer.FormPropertyDataSetTableAdapters.FormPropertiesTableAdapter
    Friend WithEvents TableAdapterManager As PatientExplorer.FormPropertyDataSetTableAdapters.TableAdapterManager
    Friend WithEvents CaseIDLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents CaseTypeNameLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents FormIDLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents FormTypeNameLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents PatientIDLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents InstitutionNameLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents StartDateLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents CaseStatusNameLabel1 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents FormHistoryBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FormHistoryTableAdapter As PatientExplorer.FormPropertyDataSetTableAdapters.FormHistoryTableAdapter
    Friend WithEvents dgvFormHistory As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuViewDataBeforeChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EventLogID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
