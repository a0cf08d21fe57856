<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDItemView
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblID = New System.Windows.Forms.Label()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtElementName = New System.Windows.Forms.TextBox()
        Me.cboColumnName = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtNormalvalueRange = New System.Windows.Forms.TextBox()
        Me.txtCCode = New System.Windows.Forms.TextBox()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDefinition = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDataType = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtMinValue = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMaxValue = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboDataTable = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.dgSelections = New System.Windows.Forms.DataGridView()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMaxLength = New System.Windows.Forms.TextBox()
        Me.txtFormat = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtICD10 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnMultiTables = New System.Windows.Forms.Button()
        Me.CodeUsageButton = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtUnits = New System.Windows.Forms.TextBox()
        Me.BusinessRulesTextBox = New System.Windows.Forms.TextBox()
        Me.DescLabel1 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CaptionTextBox = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CaptionZhTextBox = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ValuesZhTextBox = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgSelections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lblID)
        Me.Panel1.Controls.Add(Me.lblItemName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(476, 24)
        Me.Panel1.TabIndex = 0
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblID.Location = New System.Drawing.Point(451, 0)
        Me.lblID.Name = "lblID"
        Me.lblID.Padding = New System.Windows.Forms.Padding(6)
        Me.lblID.Size = New System.Drawing.Size(25, 25)
        Me.lblID.TabIndex = 1
        Me.lblID.Text = "0"
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemName.Location = New System.Drawing.Point(3, 3)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(48, 18)
        Me.lblItemName.TabIndex = 0
        Me.lblItemName.Text = "Name"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(3, 3)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 21)
        Me.btnDelete.TabIndex = 0
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(87, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 21)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 453)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Data Field Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(278, 453)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "DB Column:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(57, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Name:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(22, 295)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Normal range:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(60, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Code:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(43, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Category:"
        '
        'txtElementName
        '
        Me.txtElementName.Location = New System.Drawing.Point(98, 450)
        Me.txtElementName.Name = "txtElementName"
        Me.txtElementName.Size = New System.Drawing.Size(153, 20)
        Me.txtElementName.TabIndex = 33
        '
        'cboColumnName
        '
        Me.cboColumnName.Location = New System.Drawing.Point(347, 450)
        Me.cboColumnName.Name = "cboColumnName"
        Me.cboColumnName.Size = New System.Drawing.Size(118, 21)
        Me.cboColumnName.TabIndex = 38
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(98, 28)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(367, 20)
        Me.txtName.TabIndex = 2
        '
        'txtNormalvalueRange
        '
        Me.txtNormalvalueRange.Location = New System.Drawing.Point(98, 292)
        Me.txtNormalvalueRange.Name = "txtNormalvalueRange"
        Me.txtNormalvalueRange.Size = New System.Drawing.Size(153, 20)
        Me.txtNormalvalueRange.TabIndex = 22
        '
        'txtCCode
        '
        Me.txtCCode.Location = New System.Drawing.Point(98, 240)
        Me.txtCCode.Name = "txtCCode"
        Me.txtCCode.Size = New System.Drawing.Size(91, 20)
        Me.txtCCode.TabIndex = 12
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(98, 186)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(367, 21)
        Me.cboCategory.TabIndex = 8
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnDelete, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSave, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(299, 651)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(168, 28)
        Me.TableLayoutPanel1.TabIndex = 43
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Definition:"
        '
        'txtDefinition
        '
        Me.txtDefinition.AcceptsReturn = True
        Me.txtDefinition.AcceptsTab = True
        Me.txtDefinition.Location = New System.Drawing.Point(98, 120)
        Me.txtDefinition.Multiline = True
        Me.txtDefinition.Name = "txtDefinition"
        Me.txtDefinition.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDefinition.Size = New System.Drawing.Size(367, 60)
        Me.txtDefinition.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Data type:"
        '
        'cboDataType
        '
        Me.cboDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataType.FormattingEnabled = True
        Me.cboDataType.Location = New System.Drawing.Point(98, 213)
        Me.cboDataType.Name = "cboDataType"
        Me.cboDataType.Size = New System.Drawing.Size(367, 21)
        Me.cboDataType.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(36, 269)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Min. value:"
        '
        'txtMinValue
        '
        Me.txtMinValue.Location = New System.Drawing.Point(98, 266)
        Me.txtMinValue.Name = "txtMinValue"
        Me.txtMinValue.Size = New System.Drawing.Size(117, 20)
        Me.txtMinValue.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(279, 269)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(62, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Max. value:"
        '
        'txtMaxValue
        '
        Me.txtMaxValue.Location = New System.Drawing.Point(347, 266)
        Me.txtMaxValue.Name = "txtMaxValue"
        Me.txtMaxValue.Size = New System.Drawing.Size(117, 20)
        Me.txtMaxValue.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 340)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 13)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Value selections:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(18, 624)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Business rules:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(40, 479)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 13)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "DB Table:"
        '
        'cboDataTable
        '
        Me.cboDataTable.FormattingEnabled = True
        Me.cboDataTable.Location = New System.Drawing.Point(98, 476)
        Me.cboDataTable.Name = "cboDataTable"
        Me.cboDataTable.Size = New System.Drawing.Size(338, 21)
        Me.cboDataTable.TabIndex = 35
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(57, 506)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Notes:"
        '
        'txtComments
        '
        Me.txtComments.AcceptsReturn = True
        Me.txtComments.AcceptsTab = True
        Me.txtComments.Location = New System.Drawing.Point(98, 503)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtComments.Size = New System.Drawing.Size(367, 60)
        Me.txtComments.TabIndex = 40
        '
        'dgSelections
        '
        Me.dgSelections.AllowUserToAddRows = False
        Me.dgSelections.AllowUserToDeleteRows = False
        Me.dgSelections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSelections.Location = New System.Drawing.Point(98, 343)
        Me.dgSelections.Margin = New System.Windows.Forms.Padding(2)
        Me.dgSelections.Name = "dgSelections"
        Me.dgSelections.ReadOnly = True
        Me.dgSelections.RowTemplate.Height = 24
        Me.dgSelections.Size = New System.Drawing.Size(366, 102)
        Me.dgSelections.TabIndex = 30
        '
        'btnEdit
        '
        Me.btnEdit.Enabled = False
        Me.btnEdit.Location = New System.Drawing.Point(3, 357)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(89, 23)
        Me.btnEdit.TabIndex = 31
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Image = My.Resources.Resources.iconNew
        Me.btnNew.Location = New System.Drawing.Point(190, 239)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(23, 23)
        Me.btnNew.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.btnNew, "Generate a new Code")
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(276, 295)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Max. length:"
        '
        'txtMaxLength
        '
        Me.txtMaxLength.Location = New System.Drawing.Point(347, 292)
        Me.txtMaxLength.MaxLength = 5
        Me.txtMaxLength.Name = "txtMaxLength"
        Me.txtMaxLength.Size = New System.Drawing.Size(117, 20)
        Me.txtMaxLength.TabIndex = 24
        '
        'txtFormat
        '
        Me.txtFormat.Location = New System.Drawing.Point(98, 318)
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.Size = New System.Drawing.Size(153, 20)
        Me.txtFormat.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.txtFormat, "Regular expression")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(53, 321)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(42, 13)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "RegEx:"
        '
        'txtICD10
        '
        Me.txtICD10.Location = New System.Drawing.Point(347, 240)
        Me.txtICD10.Name = "txtICD10"
        Me.txtICD10.Size = New System.Drawing.Size(117, 20)
        Me.txtICD10.TabIndex = 16
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(270, 244)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 13)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "ICD-10 Code:"
        '
        'btnMultiTables
        '
        Me.btnMultiTables.Location = New System.Drawing.Point(436, 474)
        Me.btnMultiTables.Name = "btnMultiTables"
        Me.btnMultiTables.Size = New System.Drawing.Size(26, 23)
        Me.btnMultiTables.TabIndex = 36
        Me.btnMultiTables.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnMultiTables, "Set multiple tables")
        Me.btnMultiTables.UseVisualStyleBackColor = True
        '
        'CodeUsageButton
        '
        Me.CodeUsageButton.Image = My.Resources.Resources.question
        Me.CodeUsageButton.Location = New System.Drawing.Point(216, 239)
        Me.CodeUsageButton.Name = "CodeUsageButton"
        Me.CodeUsageButton.Size = New System.Drawing.Size(23, 23)
        Me.CodeUsageButton.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.CodeUsageButton, "View Dependencies")
        Me.CodeUsageButton.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(256, 321)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(85, 13)
        Me.Label19.TabIndex = 27
        Me.Label19.Text = "Units/Extension:"
        '
        'txtUnits
        '
        Me.txtUnits.Location = New System.Drawing.Point(347, 318)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.Size = New System.Drawing.Size(117, 20)
        Me.txtUnits.TabIndex = 28
        '
        'BusinessRulesTextBox
        '
        Me.BusinessRulesTextBox.AcceptsReturn = True
        Me.BusinessRulesTextBox.AcceptsTab = True
        Me.BusinessRulesTextBox.Location = New System.Drawing.Point(98, 621)
        Me.BusinessRulesTextBox.Multiline = True
        Me.BusinessRulesTextBox.Name = "BusinessRulesTextBox"
        Me.BusinessRulesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.BusinessRulesTextBox.Size = New System.Drawing.Size(367, 20)
        Me.BusinessRulesTextBox.TabIndex = 42
        '
        'DescLabel1
        '
        Me.DescLabel1.AutoSize = True
        Me.DescLabel1.Location = New System.Drawing.Point(32, 57)
        Me.DescLabel1.Name = "DescLabel1"
        Me.DescLabel1.Size = New System.Drawing.Size(63, 13)
        Me.DescLabel1.TabIndex = 3
        Me.DescLabel1.Text = "Description:"
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsReturn = True
        Me.txtDesc.AcceptsTab = True
        Me.txtDesc.Location = New System.Drawing.Point(98, 54)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDesc.Size = New System.Drawing.Size(367, 60)
        Me.txtDesc.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(46, 572)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Caption:"
        '
        'CaptionTextBox
        '
        Me.CaptionTextBox.Location = New System.Drawing.Point(98, 569)
        Me.CaptionTextBox.Name = "CaptionTextBox"
        Me.CaptionTextBox.Size = New System.Drawing.Size(153, 20)
        Me.CaptionTextBox.TabIndex = 33
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(271, 572)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "中文:"
        '
        'CaptionZhTextBox
        '
        Me.CaptionZhTextBox.Location = New System.Drawing.Point(311, 569)
        Me.CaptionZhTextBox.Name = "CaptionZhTextBox"
        Me.CaptionZhTextBox.Size = New System.Drawing.Size(153, 20)
        Me.CaptionZhTextBox.TabIndex = 33
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(46, 598)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(46, 13)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "中文值:"
        '
        'ValuesZhTextBox
        '
        Me.ValuesZhTextBox.Location = New System.Drawing.Point(98, 595)
        Me.ValuesZhTextBox.Name = "ValuesZhTextBox"
        Me.ValuesZhTextBox.Size = New System.Drawing.Size(366, 20)
        Me.ValuesZhTextBox.TabIndex = 33
        '
        'DDItemView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CodeUsageButton)
        Me.Controls.Add(Me.btnMultiTables)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtFormat)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.dgSelections)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cboDataType)
        Me.Controls.Add(Me.cboDataTable)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.BusinessRulesTextBox)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.txtDefinition)
        Me.Controls.Add(Me.cboColumnName)
        Me.Controls.Add(Me.txtMinValue)
        Me.Controls.Add(Me.txtCCode)
        Me.Controls.Add(Me.txtMaxLength)
        Me.Controls.Add(Me.txtICD10)
        Me.Controls.Add(Me.txtUnits)
        Me.Controls.Add(Me.txtMaxValue)
        Me.Controls.Add(Me.txtNormalvalueRange)
        Me.Controls.Add(Me.DescLabel1)
        Me.Controls.Add(Me.ValuesZhTextBox)
        Me.Controls.Add(Me.CaptionZhTextBox)
        Me.Controls.Add(Me.CaptionTextBox)
        Me.Controls.Add(Me.txtElementName)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "DDItemView"
        Me.Size = New System.Drawing.Size(476, 688)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgSelections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtElementName As System.Windows.Forms.TextBox
    Friend WithEvents cboColumnName As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtNormalvalueRange As System.Windows.Forms.TextBox
    Friend WithEvents txtCCode As System.Windows.Forms.TextBox
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDefinition As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboDataType As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMinValue As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMaxValue As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboDataTable As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents dgSelections As System.Windows.Forms.DataGridView
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMaxLength As System.Windows.Forms.TextBox
    Friend WithEvents txtFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtICD10 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnMultiTables As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtUnits As System.Windows.Forms.TextBox
    Friend WithEvents BusinessRulesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CodeUsageButton As Button
    Friend WithEvents DescLabel1 As Label
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents CaptionTextBox As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents CaptionZhTextBox As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents ValuesZhTextBox As TextBox
End Class
