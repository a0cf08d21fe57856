Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GrantAccessDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GrantAccessDialog))
        Dim ReasonToGrantLabel As System.Windows.Forms.Label
        Dim lblOperateBy As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GrantToComboBox = New System.Windows.Forms.ComboBox()
        Me.GrantAccessPermissionTableBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GrantAccessDataSet = New PatientExplorer.GrantAccessDataSet()
        Me.ReasonToGrantTextBox = New System.Windows.Forms.TextBox()
        Me.lblGrantTo = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ctlPermission = New FenraLix.SingleChoice()
        Me.rbtAccessGroup = New System.Windows.Forms.RadioButton()
        Me.rbtInstitution = New System.Windows.Forms.RadioButton()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        ReasonToGrantLabel = New System.Windows.Forms.Label()
        lblOperateBy = New System.Windows.Forms.Label()
        Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.GrantAccessPermissionTableBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrantAccessDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReasonToGrantLabel
        '
        resources.ApplyResources(ReasonToGrantLabel, "ReasonToGrantLabel")
        ReasonToGrantLabel.Name = "ReasonToGrantLabel"
        '
        'lblOperateBy
        '
        resources.ApplyResources(lblOperateBy, "lblOperateBy")
        lblOperateBy.Name = "lblOperateBy"
        '
        'Label1
        '
        resources.ApplyResources(Label1, "Label1")
        Label1.Name = "Label1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'GrantToComboBox
        '
        resources.ApplyResources(Me.GrantToComboBox, "GrantToComboBox")
        Me.GrantToComboBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GrantAccessPermissionTableBindingSource, "CaseGrantTo", True))
        Me.GrantToComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GrantToComboBox.FormattingEnabled = True
        Me.GrantToComboBox.Name = "GrantToComboBox"
        '
        'GrantAccessPermissionTableBindingSource
        '
        Me.GrantAccessPermissionTableBindingSource.DataMember = "GrantAccessPermissionTable"
        Me.GrantAccessPermissionTableBindingSource.DataSource = Me.GrantAccessDataSet
        '
        'GrantAccessDataSet
        '
        Me.GrantAccessDataSet.DataSetName = "GrantAccessDataSet"
        Me.GrantAccessDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ReasonToGrantTextBox
        '
        resources.ApplyResources(Me.ReasonToGrantTextBox, "ReasonToGrantTextBox")
        Me.ReasonToGrantTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GrantAccessPermissionTableBindingSource, "ReasonToGrant", True))
        Me.ReasonToGrantTextBox.Name = "ReasonToGrantTextBox"
        '
        'lblGrantTo
        '
        resources.ApplyResources(Me.lblGrantTo, "lblGrantTo")
        Me.lblGrantTo.Name = "lblGrantTo"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ctlPermission)
        Me.GroupBox1.Controls.Add(Me.rbtAccessGroup)
        Me.GroupBox1.Controls.Add(Me.rbtInstitution)
        Me.GroupBox1.Controls.Add(Me.GrantToComboBox)
        Me.GroupBox1.Controls.Add(Label1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ctlPermission
        '
        resources.ApplyResources(Me.ctlPermission, "ctlPermission")
        Me.ctlPermission.LayoutDirection = FenraLix.SingleChoice.LayoutDicections.vertical
        Me.ctlPermission.Name = "ctlPermission"
        Me.ctlPermission.OtherTextboxWidth = 0
        '
        'rbtAccessGroup
        '
        resources.ApplyResources(Me.rbtAccessGroup, "rbtAccessGroup")
        Me.rbtAccessGroup.Name = "rbtAccessGroup"
        Me.rbtAccessGroup.UseVisualStyleBackColor = True
        '
        'rbtInstitution
        '
        resources.ApplyResources(Me.rbtInstitution, "rbtInstitution")
        Me.rbtInstitution.Name = "rbtInstitution"
        Me.rbtInstitution.UseVisualStyleBackColor = True
        '
        'UserNameLabel
        '
        resources.ApplyResources(Me.UserNameLabel, "UserNameLabel")
        Me.UserNameLabel.Name = "UserNameLabel"
        '
        'GrantAccessDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(lblOperateBy)
        Me.Controls.Add(Me.UserNameLabel)
        Me.Controls.Add(ReasonToGrantLabel)
        Me.Controls.Add(Me.ReasonToGrantTextBox)
        Me.Controls.Add(Me.lblGrantTo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GrantAccessDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.GrantAccessPermissionTableBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrantAccessDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GrantToComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GrantAccessPermissionTableBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents GrantAccessDataSet As PatientExplorer.GrantAccessDataSet
    Friend WithEvents ReasonToGrantTextBox As System.Windows.Forms.TextBox
    Friend WithEvents lblGrantTo As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtAccessGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbtInstitution As System.Windows.Forms.RadioButton
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents ctlPermission As FenraLix.SingleChoice
End Class
