<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportListPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportListPanel))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tscboCategory = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbrnSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AdmReportsDataGridView = New System.Windows.Forms.DataGridView()
        Me.reportIDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.reportNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.reportDescColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.rowActiveColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.reportTypeIDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdmReportsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ReportsDataSet = New DorriTec.ReportsDataSet()
        Me.AdmReportsTableAdapter = New DorriTec.ReportsDataSetTableAdapters.AdmReportsTableAdapter()
        Me.TableAdapterManager = New DorriTec.ReportsDataSetTableAdapters.TableAdapterManager()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.AdmReportsDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdmReportsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnOpen, Me.tsbtnRefresh, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.tscboCategory, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.txtSearch, Me.tsbrnSearch, Me.ToolStripSeparator3, Me.tsbtnNew, Me.tsbtnEdit, Me.tsbtnDelete, Me.ToolStripSeparator4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(979, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbtnOpen
        '
        Me.tsbtnOpen.Image = CType(resources.GetObject("tsbtnOpen.Image"), System.Drawing.Image)
        Me.tsbtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnOpen.Name = "tsbtnOpen"
        Me.tsbtnOpen.Size = New System.Drawing.Size(56, 22)
        Me.tsbtnOpen.Text = "Open"
        '
        'tsbtnRefresh
        '
        Me.tsbtnRefresh.Image = CType(resources.GetObject("tsbtnRefresh.Image"), System.Drawing.Image)
        Me.tsbtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnRefresh.Name = "tsbtnRefresh"
        Me.tsbtnRefresh.Size = New System.Drawing.Size(66, 22)
        Me.tsbtnRefresh.Text = "Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(96, 22)
        Me.ToolStripLabel2.Text = "Report Category:"
        '
        'tscboCategory
        '
        Me.tscboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscboCategory.Name = "tscboCategory"
        Me.tscboCategory.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripLabel1.Text = "Look for:"
        '
        'txtSearch
        '
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 25)
        '
        'tsbrnSearch
        '
        Me.tsbrnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbrnSearch.Image = CType(resources.GetObject("tsbrnSearch.Image"), System.Drawing.Image)
        Me.tsbrnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbrnSearch.Name = "tsbrnSearch"
        Me.tsbrnSearch.Size = New System.Drawing.Size(62, 22)
        Me.tsbrnSearch.Text = "Find Now"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbtnNew
        '
        Me.tsbtnNew.Image = CType(resources.GetObject("tsbtnNew.Image"), System.Drawing.Image)
        Me.tsbtnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnNew.Name = "tsbtnNew"
        Me.tsbtnNew.Size = New System.Drawing.Size(51, 22)
        Me.tsbtnNew.Text = "New"
        '
        'tsbtnEdit
        '
        Me.tsbtnEdit.Image = CType(resources.GetObject("tsbtnEdit.Image"), System.Drawing.Image)
        Me.tsbtnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEdit.Name = "tsbtnEdit"
        Me.tsbtnEdit.Size = New System.Drawing.Size(47, 22)
        Me.tsbtnEdit.Text = "Edit"
        '
        'tsbtnDelete
        '
        Me.tsbtnDelete.Image = My.Resources.Resources.icon_delete
        Me.tsbtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDelete.Name = "tsbtnDelete"
        Me.tsbtnDelete.Size = New System.Drawing.Size(60, 22)
        Me.tsbtnDelete.Text = "Delete"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(979, 32)
        Me.Panel1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "My Report"
        '
        'AdmReportsDataGridView
        '
        Me.AdmReportsDataGridView.AllowUserToAddRows = False
        Me.AdmReportsDataGridView.AllowUserToDeleteRows = False
        Me.AdmReportsDataGridView.AutoGenerateColumns = False
        Me.AdmReportsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AdmReportsDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.reportIDColumn, Me.reportNameColumn, Me.reportDescColumn, Me.rowActiveColumn, Me.reportTypeIDColumn})
        Me.AdmReportsDataGridView.DataSource = Me.AdmReportsBindingSource
        Me.AdmReportsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AdmReportsDataGridView.Location = New System.Drawing.Point(0, 57)
        Me.AdmReportsDataGridView.Name = "AdmReportsDataGridView"
        Me.AdmReportsDataGridView.ReadOnly = True
        Me.AdmReportsDataGridView.Size = New System.Drawing.Size(979, 471)
        Me.AdmReportsDataGridView.TabIndex = 4
        '
        'reportIDColumn
        '
        Me.reportIDColumn.DataPropertyName = "reportID"
        Me.reportIDColumn.HeaderText = "Report #"
        Me.reportIDColumn.Name = "reportIDColumn"
        Me.reportIDColumn.ReadOnly = True
        Me.reportIDColumn.Width = 60
        '
        'reportNameColumn
        '
        Me.reportNameColumn.DataPropertyName = "reportName"
        Me.reportNameColumn.HeaderText = "Report Name"
        Me.reportNameColumn.Name = "reportNameColumn"
        Me.reportNameColumn.ReadOnly = True
        Me.reportNameColumn.Width = 288
        '
        'reportDescColumn
        '
        Me.reportDescColumn.DataPropertyName = "reportDesc"
        Me.reportDescColumn.HeaderText = "Description"
        Me.reportDescColumn.Name = "reportDescColumn"
        Me.reportDescColumn.ReadOnly = True
        Me.reportDescColumn.Width = 384
        '
        'rowActiveColumn
        '
        Me.rowActiveColumn.DataPropertyName = "rowActive"
        Me.rowActiveColumn.HeaderText = "Enabled"
        Me.rowActiveColumn.Name = "rowActiveColumn"
        Me.rowActiveColumn.ReadOnly = True
        Me.rowActiveColumn.Width = 60
        '
        'reportTypeIDColumn
        '
        Me.reportTypeIDColumn.DataPropertyName = "reportTypeID"
        Me.reportTypeIDColumn.HeaderText = "reportTypeID"
        Me.reportTypeIDColumn.Name = "reportTypeIDColumn"
        Me.reportTypeIDColumn.ReadOnly = True
        Me.reportTypeIDColumn.Visible = False
        '
        'AdmReportsBindingSource
        '
        Me.AdmReportsBindingSource.DataMember = "AdmReports"
        Me.AdmReportsBindingSource.DataSource = Me.ReportsDataSet
        '
        'ReportsDataSet
        '
        Me.ReportsDataSet.DataSetName = "ReportsDataSet"
        Me.ReportsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'AdmReportsTableAdapter
        '
        Me.AdmReportsTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.Connection = Nothing
        Me.TableAdapterManager.UpdateOrder = DorriTec.ReportsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'ReportListPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AdmReportsDataGridView)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ReportListPanel"
        Me.Size = New System.Drawing.Size(979, 528)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AdmReportsDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdmReportsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbtnOpen As ToolStripButton
    Friend WithEvents tsbtnRefresh As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents tscboCategory As ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents txtSearch As ToolStripTextBox
    Friend WithEvents tsbrnSearch As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsbtnNew As ToolStripButton
    Friend WithEvents tsbtnEdit As ToolStripButton
    Friend WithEvents ReportsDataSet As ReportsDataSet
    Friend WithEvents AdmReportsBindingSource As BindingSource
    Friend WithEvents AdmReportsTableAdapter As ReportsDataSetTableAdapters.AdmReportsTableAdapter
    Friend WithEvents TableAdapterManager As ReportsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents AdmReportsDataGridView As DataGridView
    Friend WithEvents tsbtnDelete As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents reportIDColumn As DataGridViewTextBoxColumn
    Friend WithEvents reportNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents reportDescColumn As DataGridViewTextBoxColumn
    Friend WithEvents rowActiveColumn As DataGridViewCheckBoxColumn
    Friend WithEvents reportTypeIDColumn As DataGridViewTextBoxColumn
End Class
