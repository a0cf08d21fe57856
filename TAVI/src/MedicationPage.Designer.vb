<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MedicationPage
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblPageName = New System.Windows.Forms.Label()
        Me.lblFileNo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblCurrentMeds = New System.Windows.Forms.Label()
        Me.dgvCurrentMeds = New System.Windows.Forms.DataGridView()
        Me.cmsCurrentMeds = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExportLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrentMedicationBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me._formData = New TAVI.MedsDataSet()
        Me.lblMedicationTrials = New System.Windows.Forms.Label()
        Me.dgvMedsTrials = New System.Windows.Forms.DataGridView()
        Me.MedsHistoryBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblDoseChange = New System.Windows.Forms.Label()
        Me.dgvDoseChange = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DosageChangesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmsTrials = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrialAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrialEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrialDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdDoseChange = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddDoseChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditDoseChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteDoseChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Units = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Frequency = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DrugRoute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvCurrentMeds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsCurrentMeds.SuspendLayout()
        CType(Me.CurrentMedicationBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._formData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMedsTrials, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MedsHistoryBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDoseChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DosageChangesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTrials.SuspendLayout()
        Me.cmdDoseChange.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPageName
        '
        Me.lblPageName.AutoSize = True
        Me.lblPageName.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageName.Location = New System.Drawing.Point(82, 34)
        Me.lblPageName.Name = "lblPageName"
        Me.lblPageName.Size = New System.Drawing.Size(77, 13)
        Me.lblPageName.TabIndex = 0
        Me.lblPageName.Text = "Medication"
        '
        'lblFileNo
        '
        Me.lblFileNo.AutoSize = True
        Me.lblFileNo.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileNo.Location = New System.Drawing.Point(290, 34)
        Me.lblFileNo.Name = "lblFileNo"
        Me.lblFileNo.Size = New System.Drawing.Size(85, 13)
        Me.lblFileNo.TabIndex = 0
        Me.lblFileNo.Text = "受试者编号："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(460, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "姓名缩写："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(374, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "0101"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(530, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "0101"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("SimSun", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(620, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "版本号：V3.2 20140904"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(373, 71)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(105, 20)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Medications"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnEdit, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnAdd, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnStop, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnChange, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDelete, 4, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(424, 94)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(346, 28)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'btnEdit
        '
        Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEdit.Location = New System.Drawing.Point(61, 3)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(52, 22)
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAdd.Location = New System.Drawing.Point(3, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(52, 22)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStop.Location = New System.Drawing.Point(229, 3)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(52, 22)
        Me.btnStop.TabIndex = 3
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        Me.btnChange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChange.Location = New System.Drawing.Point(119, 3)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(104, 22)
        Me.btnChange.TabIndex = 2
        Me.btnChange.Text = "Change Dosage"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDelete.Location = New System.Drawing.Point(287, 3)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 22)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lblCurrentMeds
        '
        Me.lblCurrentMeds.AutoSize = True
        Me.lblCurrentMeds.BackColor = System.Drawing.Color.White
        Me.lblCurrentMeds.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentMeds.Location = New System.Drawing.Point(82, 106)
        Me.lblCurrentMeds.Name = "lblCurrentMeds"
        Me.lblCurrentMeds.Size = New System.Drawing.Size(145, 16)
        Me.lblCurrentMeds.TabIndex = 18
        Me.lblCurrentMeds.Text = "Current Medications"
        '
        'dgvCurrentMeds
        '
        Me.dgvCurrentMeds.AllowUserToAddRows = False
        Me.dgvCurrentMeds.AllowUserToDeleteRows = False
        Me.dgvCurrentMeds.AutoGenerateColumns = False
        Me.dgvCurrentMeds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCurrentMeds.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        Me.dgvCurrentMeds.ContextMenuStrip = Me.cmsCurrentMeds
        Me.dgvCurrentMeds.DataSource = Me.CurrentMedicationBindingSource
        Me.dgvCurrentMeds.Location = New System.Drawing.Point(85, 128)
        Me.dgvCurrentMeds.Name = "dgvCurrentMeds"
        Me.dgvCurrentMeds.ReadOnly = True
        Me.dgvCurrentMeds.RowHeadersWidth = 24
        Me.dgvCurrentMeds.Size = New System.Drawing.Size(685, 367)
        Me.dgvCurrentMeds.TabIndex = 20
        '
        'cmsCurrentMeds
        '
        Me.cmsCurrentMeds.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuChange, Me.mnuStop, Me.ToolStripSeparator1, Me.mnuEdit, Me.mnuDelete, Me.ToolStripSeparator4, Me.mnuExportLogs})
        Me.cmsCurrentMeds.Name = "ContextMenuStrip1"
        Me.cmsCurrentMeds.Size = New System.Drawing.Size(199, 148)
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(198, 22)
        Me.mnuAdd.Text = "Add"
        '
        'mnuChange
        '
        Me.mnuChange.Name = "mnuChange"
        Me.mnuChange.Size = New System.Drawing.Size(198, 22)
        Me.mnuChange.Text = "Change Dosage"
        '
        'mnuStop
        '
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(198, 22)
        Me.mnuStop.Text = "Stop"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(195, 6)
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(198, 22)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuDelete
        '
        Me.mnuDelete.Enabled = False
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(198, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(195, 6)
        '
        'mnuExportLogs
        '
        Me.mnuExportLogs.Name = "mnuExportLogs"
        Me.mnuExportLogs.Size = New System.Drawing.Size(198, 22)
        Me.mnuExportLogs.Text = "Export Medication Logs"
        '
        'CurrentMedicationBindingSource
        '
        Me.CurrentMedicationBindingSource.DataMember = "CurrentMedication"
        Me.CurrentMedicationBindingSource.DataSource = Me._formData
        '
        '_formData
        '
        Me._formData.DataSetName = "MedsDataSet"
        Me._formData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'lblMedicationTrials
        '
        Me.lblMedicationTrials.AutoSize = True
        Me.lblMedicationTrials.BackColor = System.Drawing.Color.White
        Me.lblMedicationTrials.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMedicationTrials.Location = New System.Drawing.Point(82, 498)
        Me.lblMedicationTrials.Name = "lblMedicationTrials"
        Me.lblMedicationTrials.Size = New System.Drawing.Size(137, 16)
        Me.lblMedicationTrials.TabIndex = 21
        Me.lblMedicationTrials.Text = "Medication History"
        '
        'dgvMedsTrials
        '
        Me.dgvMedsTrials.AllowUserToAddRows = False
        Me.dgvMedsTrials.AllowUserToDeleteRows = False
        Me.dgvMedsTrials.AutoGenerateColumns = False
        Me.dgvMedsTrials.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMedsTrials.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.Units, Me.Frequency, Me.DrugRoute, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12})
        Me.dgvMedsTrials.ContextMenuStrip = Me.cmsTrials
        Me.dgvMedsTrials.DataSource = Me.MedsHistoryBindingSource
        Me.dgvMedsTrials.Location = New System.Drawing.Point(85, 517)
        Me.dgvMedsTrials.Name = "dgvMedsTrials"
        Me.dgvMedsTrials.ReadOnly = True
        Me.dgvMedsTrials.RowHeadersWidth = 24
        Me.dgvMedsTrials.Size = New System.Drawing.Size(685, 220)
        Me.dgvMedsTrials.TabIndex = 21
        '
        'MedsHistoryBindingSource
        '
        Me.MedsHistoryBindingSource.DataMember = "MedsHistory"
        Me.MedsHistoryBindingSource.DataSource = Me._formData
        '
        'lblDoseChange
        '
        Me.lblDoseChange.AutoSize = True
        Me.lblDoseChange.BackColor = System.Drawing.Color.White
        Me.lblDoseChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoseChange.Location = New System.Drawing.Point(82, 740)
        Me.lblDoseChange.Name = "lblDoseChange"
        Me.lblDoseChange.Size = New System.Drawing.Size(208, 16)
        Me.lblDoseChange.TabIndex = 22
        Me.lblDoseChange.Text = "Medication Dosage Changes"
        '
        'dgvDoseChange
        '
        Me.dgvDoseChange.AllowUserToAddRows = False
        Me.dgvDoseChange.AllowUserToDeleteRows = False
        Me.dgvDoseChange.AutoGenerateColumns = False
        Me.dgvDoseChange.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDoseChange.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17})
        Me.dgvDoseChange.ContextMenuStrip = Me.cmdDoseChange
        Me.dgvDoseChange.DataSource = Me.DosageChangesBindingSource
        Me.dgvDoseChange.Location = New System.Drawing.Point(85, 759)
        Me.dgvDoseChange.Name = "dgvDoseChange"
        Me.dgvDoseChange.ReadOnly = True
        Me.dgvDoseChange.Size = New System.Drawing.Size(685, 220)
        Me.dgvDoseChange.TabIndex = 22
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "ChangeDate"
        Me.DataGridViewTextBoxColumn13.HeaderText = "ChangeDate"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "DrugName"
        Me.DataGridViewTextBoxColumn14.HeaderText = "DrugName"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "OrignalDose"
        Me.DataGridViewTextBoxColumn15.HeaderText = "OrignalDose"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "NewDose"
        Me.DataGridViewTextBoxColumn16.HeaderText = "NewDose"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "ReasonForChange"
        Me.DataGridViewTextBoxColumn17.HeaderText = "ReasonForChange"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        '
        'DosageChangesBindingSource
        '
        Me.DosageChangesBindingSource.DataMember = "DosageChanges"
        Me.DosageChangesBindingSource.DataSource = Me._formData
        '
        'cmsTrials
        '
        Me.cmsTrials.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrialAdd, Me.mnuTrialEdit, Me.ToolStripSeparator2, Me.mnuTrialDelete})
        Me.cmsTrials.Name = "ContextMenuStrip1"
        Me.cmsTrials.Size = New System.Drawing.Size(108, 76)
        '
        'mnuTrialAdd
        '
        Me.mnuTrialAdd.Name = "mnuTrialAdd"
        Me.mnuTrialAdd.Size = New System.Drawing.Size(107, 22)
        Me.mnuTrialAdd.Text = "Add"
        '
        'mnuTrialEdit
        '
        Me.mnuTrialEdit.Name = "mnuTrialEdit"
        Me.mnuTrialEdit.Size = New System.Drawing.Size(107, 22)
        Me.mnuTrialEdit.Text = "Edit"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(104, 6)
        '
        'mnuTrialDelete
        '
        Me.mnuTrialDelete.Name = "mnuTrialDelete"
        Me.mnuTrialDelete.Size = New System.Drawing.Size(107, 22)
        Me.mnuTrialDelete.Text = "Delete"
        '
        'cmdDoseChange
        '
        Me.cmdDoseChange.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddDoseChange, Me.mnuEditDoseChange, Me.ToolStripSeparator3, Me.mnuDeleteDoseChange})
        Me.cmdDoseChange.Name = "ContextMenuStrip1"
        Me.cmdDoseChange.Size = New System.Drawing.Size(108, 76)
        '
        'mnuAddDoseChange
        '
        Me.mnuAddDoseChange.Name = "mnuAddDoseChange"
        Me.mnuAddDoseChange.Size = New System.Drawing.Size(107, 22)
        Me.mnuAddDoseChange.Text = "Add"
        Me.mnuAddDoseChange.Visible = False
        '
        'mnuEditDoseChange
        '
        Me.mnuEditDoseChange.Name = "mnuEditDoseChange"
        Me.mnuEditDoseChange.Size = New System.Drawing.Size(107, 22)
        Me.mnuEditDoseChange.Text = "Edit"
        Me.mnuEditDoseChange.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(104, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'mnuDeleteDoseChange
        '
        Me.mnuDeleteDoseChange.Name = "mnuDeleteDoseChange"
        Me.mnuDeleteDoseChange.Size = New System.Drawing.Size(107, 22)
        Me.mnuDeleteDoseChange.Text = "Delete"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "DrugName"
        Me.DataGridViewTextBoxColumn8.HeaderText = "DrugName"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 144
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "Dosage"
        Me.DataGridViewTextBoxColumn9.HeaderText = "Dosage"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Width = 48
        '
        'Units
        '
        Me.Units.DataPropertyName = "Units"
        Me.Units.HeaderText = "Units"
        Me.Units.Name = "Units"
        Me.Units.ReadOnly = True
        Me.Units.Width = 48
        '
        'Frequency
        '
        Me.Frequency.DataPropertyName = "Frequency"
        Me.Frequency.HeaderText = "Frequency"
        Me.Frequency.Name = "Frequency"
        Me.Frequency.ReadOnly = True
        Me.Frequency.Width = 48
        '
        'DrugRoute
        '
        Me.DrugRoute.DataPropertyName = "DrugRoute"
        Me.DrugRoute.HeaderText = "Route"
        Me.DrugRoute.Name = "DrugRoute"
        Me.DrugRoute.ReadOnly = True
        Me.DrugRoute.Width = 48
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "StartDate"
        Me.DataGridViewTextBoxColumn10.HeaderText = "StartDate"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "StopDate"
        Me.DataGridViewTextBoxColumn11.HeaderText = "StopDate"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "ReasonForStop"
        Me.DataGridViewTextBoxColumn12.HeaderText = "ReasonForStop"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "StartDate"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Start Date"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 78
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "DrugName"
        Me.DataGridViewTextBoxColumn1.HeaderText = "DrugName"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 300
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Dosage"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Dosage"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 48
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Units"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Units"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 48
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Frequency"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Frequency"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 72
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "DrugRoute"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Route"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 72
        '
        'MedicationPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.dgvDoseChange)
        Me.Controls.Add(Me.lblDoseChange)
        Me.Controls.Add(Me.dgvMedsTrials)
        Me.Controls.Add(Me.lblMedicationTrials)
        Me.Controls.Add(Me.dgvCurrentMeds)
        Me.Controls.Add(Me.lblCurrentMeds)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFileNo)
        Me.Controls.Add(Me.lblPageName)
        Me.Name = "MedicationPage"
        Me.Size = New System.Drawing.Size(812, 1088)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvCurrentMeds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsCurrentMeds.ResumeLayout(False)
        CType(Me.CurrentMedicationBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._formData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMedsTrials, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MedsHistoryBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDoseChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DosageChangesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTrials.ResumeLayout(False)
        Me.cmdDoseChange.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout

    End Sub
    Friend WithEvents lblPageName As System.Windows.Forms.Label
    Friend WithEvents lblFileNo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblCurrentMeds As System.Windows.Forms.Label
    Friend WithEvents _formData As MedsDataSet
    Friend WithEvents CurrentMedicationBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dgvCurrentMeds As System.Windows.Forms.DataGridView
    Friend WithEvents lblMedicationTrials As System.Windows.Forms.Label
    Friend WithEvents MedsHistoryBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dgvMedsTrials As System.Windows.Forms.DataGridView
    Friend WithEvents lblDoseChange As System.Windows.Forms.Label
    Friend WithEvents DosageChangesBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dgvDoseChange As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmsCurrentMeds As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExportLogs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTrials As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrialAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrialEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrialDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdDoseChange As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAddDoseChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditDoseChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteDoseChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn8 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Units As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Frequency As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DrugRoute As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As Windows.Forms.DataGridViewTextBoxColumn
End Class
