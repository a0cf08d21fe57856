<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SystemUserDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SystemUserDialog))
        Dim UserIDLabel As System.Windows.Forms.Label
        Dim FullNameLabel As System.Windows.Forms.Label
        Dim InstitutionAbbrevLabel As System.Windows.Forms.Label
        Dim AccessLevelLabel As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnPassword = New System.Windows.Forms.Button()
        Me.lblFullName = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.cboInstitution = New System.Windows.Forms.ComboBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CanViewPatientIDCheckBox = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.clstHospital = New System.Windows.Forms.CheckedListBox()
        Me.ATUserBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SystemUserDataSet = New CSAdmin.SystemUserDataSet()
        Me.ATUserTableAdapter = New CSAdmin.SystemUserDataSetTableAdapters.ATUserTableAdapter()
        Me.TableAdapterManager = New CSAdmin.SystemUserDataSetTableAdapters.TableAdapterManager()
        Me.ctlUserStatus = New CSAdmin.UserStatusBox()
        Me.ctlAuthenticationType = New CSAdmin.AuthenticationTypeBox()
        Me.ctlUserType = New CSAdmin.UserTypeBox()
        Me.ctlAccessLevel = New CSAdmin.AccessLevelBox()
        Me.ctlPermissions = New CSAdmin.PermissionView()
        Me.ctlUserGroups = New CSAdmin.ReportsAccessPermissionsListBox()
        Me.ctlReportCategory = New CSAdmin.UserReportCategoryListBox()
        UserIDLabel = New System.Windows.Forms.Label()
        FullNameLabel = New System.Windows.Forms.Label()
        InstitutionAbbrevLabel = New System.Windows.Forms.Label()
        AccessLevelLabel = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.ATUserBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SystemUserDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UserIDLabel
        '
        resources.ApplyResources(UserIDLabel, "UserIDLabel")
        UserIDLabel.Name = "UserIDLabel"
        '
        'FullNameLabel
        '
        resources.ApplyResources(FullNameLabel, "FullNameLabel")
        FullNameLabel.Name = "FullNameLabel"
        '
        'InstitutionAbbrevLabel
        '
        resources.ApplyResources(InstitutionAbbrevLabel, "InstitutionAbbrevLabel")
        InstitutionAbbrevLabel.Name = "InstitutionAbbrevLabel"
        '
        'AccessLevelLabel
        '
        resources.ApplyResources(AccessLevelLabel, "AccessLevelLabel")
        AccessLevelLabel.Name = "AccessLevelLabel"
        '
        'Label1
        '
        resources.ApplyResources(Label1, "Label1")
        Label1.Name = "Label1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPassword, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnPassword
        '
        resources.ApplyResources(Me.btnPassword, "btnPassword")
        Me.btnPassword.Name = "btnPassword"
        Me.btnPassword.UseVisualStyleBackColor = True
        '
        'lblFullName
        '
        resources.ApplyResources(Me.lblFullName, "lblFullName")
        Me.lblFullName.Name = "lblFullName"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ctlUserType)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ctlAccessLevel)
        Me.GroupBox2.Controls.Add(AccessLevelLabel)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'lblUserID
        '
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        Me.lblUserID.Name = "lblUserID"
        '
        'cboInstitution
        '
        Me.cboInstitution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInstitution.FormattingEnabled = True
        resources.ApplyResources(Me.cboInstitution, "cboInstitution")
        Me.cboInstitution.Name = "cboInstitution"
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblUserName)
        Me.GroupBox3.Controls.Add(Me.ctlAuthenticationType)
        Me.GroupBox3.Controls.Add(Me.txtUserName)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Controls.Add(Me.CanViewPatientIDCheckBox)
        Me.TabPage1.Controls.Add(Me.ctlUserStatus)
        Me.TabPage1.Controls.Add(UserIDLabel)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.lblUserID)
        Me.TabPage1.Controls.Add(InstitutionAbbrevLabel)
        Me.TabPage1.Controls.Add(Me.cboInstitution)
        Me.TabPage1.Controls.Add(Me.lblFullName)
        Me.TabPage1.Controls.Add(FullNameLabel)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CanViewPatientIDCheckBox
        '
        resources.ApplyResources(Me.CanViewPatientIDCheckBox, "CanViewPatientIDCheckBox")
        Me.CanViewPatientIDCheckBox.Name = "CanViewPatientIDCheckBox"
        Me.CanViewPatientIDCheckBox.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ctlPermissions)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ctlUserGroups)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ctlReportCategory)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Label1)
        Me.TabPage5.Controls.Add(Me.clstHospital)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'clstHospital
        '
        Me.clstHospital.FormattingEnabled = True
        resources.ApplyResources(Me.clstHospital, "clstHospital")
        Me.clstHospital.Name = "clstHospital"
        '
        'ATUserBindingSource
        '
        Me.ATUserBindingSource.DataMember = "ATUser"
        Me.ATUserBindingSource.DataSource = Me.SystemUserDataSet
        '
        'SystemUserDataSet
        '
        Me.SystemUserDataSet.DataSetName = "SystemUserDataSet"
        Me.SystemUserDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ATUserTableAdapter
        '
        Me.ATUserTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.ATUserTableAdapter = Me.ATUserTableAdapter
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.UpdateOrder = CSAdmin.SystemUserDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'ctlUserStatus
        '
        resources.ApplyResources(Me.ctlUserStatus, "ctlUserStatus")
        Me.ctlUserStatus.Name = "ctlUserStatus"
        Me.ctlUserStatus.Value = 3
        '
        'ctlAuthenticationType
        '
        resources.ApplyResources(Me.ctlAuthenticationType, "ctlAuthenticationType")
        Me.ctlAuthenticationType.Name = "ctlAuthenticationType"
        '
        'ctlUserType
        '
        resources.ApplyResources(Me.ctlUserType, "ctlUserType")
        Me.ctlUserType.Name = "ctlUserType"
        Me.ctlUserType.UserType = PtDataAdaptor.UID.UserTypes.CareWare
        Me.ctlUserType.Value = CType(-1, PtDataAdaptor.UID.UserTypes)
        '
        'ctlAccessLevel
        '
        resources.ApplyResources(Me.ctlAccessLevel, "ctlAccessLevel")
        Me.ctlAccessLevel.Name = "ctlAccessLevel"
        Me.ctlAccessLevel.Value = CShort(-1)
        '
        'ctlPermissions
        '
        resources.ApplyResources(Me.ctlPermissions, "ctlPermissions")
        Me.ctlPermissions.Name = "ctlPermissions"
        '
        'ctlUserGroups
        '
        Me.ctlUserGroups.FormattingEnabled = True
        resources.ApplyResources(Me.ctlUserGroups, "ctlUserGroups")
        Me.ctlUserGroups.Name = "ctlUserGroups"
        Me.ctlUserGroups.UserID = 0
        '
        'ctlReportCategory
        '
        Me.ctlReportCategory.FormattingEnabled = True
        resources.ApplyResources(Me.ctlReportCategory, "ctlReportCategory")
        Me.ctlReportCategory.Name = "ctlReportCategory"
        '
        'SystemUserDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SystemUserDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.ATUserBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SystemUserDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFullName As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ctlAccessLevel As AccessLevelBox
    Friend WithEvents lblUserID As Label
    Friend WithEvents cboInstitution As ComboBox
    Friend WithEvents txtUserName As TextBox
    Friend WithEvents ctlUserType As UserTypeBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnPassword As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents ctlPermissions As PermissionView
    Friend WithEvents ctlAuthenticationType As AuthenticationTypeBox
    Friend WithEvents ctlUserStatus As UserStatusBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents ctlUserGroups As ReportsAccessPermissionsListBox
    Friend WithEvents ctlReportCategory As UserReportCategoryListBox
    Friend WithEvents ATUserBindingSource As BindingSource
    Friend WithEvents SystemUserDataSet As SystemUserDataSet
    Friend WithEvents ATUserTableAdapter As SystemUserDataSetTableAdapters.ATUserTableAdapter
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents clstHospital As CheckedListBox
    Friend WithEvents TableAdapterManager As SystemUserDataSetTableAdapters.TableAdapterManager
    Friend WithEvents CanViewPatientIDCheckBox As CheckBox
    Friend WithEvents lblUserName As Label
End Class
