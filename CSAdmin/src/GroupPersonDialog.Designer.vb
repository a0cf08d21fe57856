<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GroupPersonDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupPersonDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PersonIDLabel = New System.Windows.Forms.Label()
        Me.PersonNameLabel = New System.Windows.Forms.Label()
        Me.InstitutionComboBox = New System.Windows.Forms.ComboBox()
        Me.RowIsActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupNameLabel = New System.Windows.Forms.Label()
        Dim lblPersonID As System.Windows.Forms.Label
        Dim lblPersonName As System.Windows.Forms.Label
        Dim lblInstitution As System.Windows.Forms.Label
        Dim lblGroupName As System.Windows.Forms.Label
        lblPersonID = New System.Windows.Forms.Label()
        lblPersonName = New System.Windows.Forms.Label()
        lblInstitution = New System.Windows.Forms.Label()
        lblGroupName = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPersonID
        '
        resources.ApplyResources(lblPersonID, "lblPersonID")
        lblPersonID.Name = "lblPersonID"
        '
        'lblPersonName
        '
        resources.ApplyResources(lblPersonName, "lblPersonName")
        lblPersonName.Name = "lblPersonName"
        '
        'lblInstitution
        '
        resources.ApplyResources(lblInstitution, "lblInstitution")
        lblInstitution.Name = "lblInstitution"
        '
        'lblGroupName
        '
        resources.ApplyResources(lblGroupName, "lblGroupName")
        lblGroupName.Name = "lblGroupName"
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
        'PersonIDLabel
        '
        resources.ApplyResources(Me.PersonIDLabel, "PersonIDLabel")
        Me.PersonIDLabel.Name = "PersonIDLabel"
        '
        'PersonNameLabel
        '
        resources.ApplyResources(Me.PersonNameLabel, "PersonNameLabel")
        Me.PersonNameLabel.Name = "PersonNameLabel"
        '
        'InstitutionComboBox
        '
        resources.ApplyResources(Me.InstitutionComboBox, "InstitutionComboBox")
        Me.InstitutionComboBox.FormattingEnabled = True
        Me.InstitutionComboBox.Name = "InstitutionComboBox"
        '
        'RowIsActiveCheckBox
        '
        resources.ApplyResources(Me.RowIsActiveCheckBox, "RowIsActiveCheckBox")
        Me.RowIsActiveCheckBox.Name = "RowIsActiveCheckBox"
        Me.RowIsActiveCheckBox.UseVisualStyleBackColor = True
        '
        'GroupNameLabel
        '
        resources.ApplyResources(Me.GroupNameLabel, "GroupNameLabel")
        Me.GroupNameLabel.Name = "GroupNameLabel"
        '
        'GroupPersonDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(lblPersonID)
        Me.Controls.Add(Me.PersonIDLabel)
        Me.Controls.Add(lblGroupName)
        Me.Controls.Add(lblPersonName)
        Me.Controls.Add(Me.GroupNameLabel)
        Me.Controls.Add(Me.PersonNameLabel)
        Me.Controls.Add(lblInstitution)
        Me.Controls.Add(Me.InstitutionComboBox)
        Me.Controls.Add(Me.RowIsActiveCheckBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GroupPersonDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents PersonIDLabel As Label
    Friend WithEvents PersonNameLabel As Label
    Friend WithEvents InstitutionComboBox As ComboBox
    Friend WithEvents RowIsActiveCheckBox As CheckBox
    Friend WithEvents GroupNameLabel As Label
End Class
