<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransferCaseDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransferCaseDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbnCancel = New System.Windows.Forms.Button()
        Me.PatientInfoGroupBox = New System.Windows.Forms.GroupBox()
        Me.lblMRN = New System.Windows.Forms.Label()
        Me.lblPHN = New System.Windows.Forms.Label()
        Me.SexLabel = New System.Windows.Forms.Label()
        Me.MRNLabel = New System.Windows.Forms.Label()
        Me.PHNLabel = New System.Windows.Forms.Label()
        Me.DOBLabel = New System.Windows.Forms.Label()
        Me.patientNameLabel = New System.Windows.Forms.Label()
        Me.lblDOB = New System.Windows.Forms.Label()
        Me.lblPatientName = New System.Windows.Forms.Label()
        Me.CaseInfoGroupBox = New System.Windows.Forms.GroupBox()
        Me.InstitutionNameLabel = New System.Windows.Forms.Label()
        Me.lblInstitution = New System.Windows.Forms.Label()
        Me.CaseTypeLabel = New System.Windows.Forms.Label()
        Me.lblCaseType = New System.Windows.Forms.Label()
        Me.TransferToGroupBox = New System.Windows.Forms.GroupBox()
        Me.cboTransferTo = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PatientInfoGroupBox.SuspendLayout()
        Me.CaseInfoGroupBox.SuspendLayout()
        Me.TransferToGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tbnCancel, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'tbnCancel
        '
        resources.ApplyResources(Me.tbnCancel, "tbnCancel")
        Me.tbnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.tbnCancel.Name = "tbnCancel"
        '
        'PatientInfoGroupBox
        '
        resources.ApplyResources(Me.PatientInfoGroupBox, "PatientInfoGroupBox")
        Me.PatientInfoGroupBox.Controls.Add(Me.lblMRN)
        Me.PatientInfoGroupBox.Controls.Add(Me.lblPHN)
        Me.PatientInfoGroupBox.Controls.Add(Me.SexLabel)
        Me.PatientInfoGroupBox.Controls.Add(Me.MRNLabel)
        Me.PatientInfoGroupBox.Controls.Add(Me.PHNLabel)
        Me.PatientInfoGroupBox.Controls.Add(Me.DOBLabel)
        Me.PatientInfoGroupBox.Controls.Add(Me.patientNameLabel)
        Me.PatientInfoGroupBox.Controls.Add(Me.lblDOB)
        Me.PatientInfoGroupBox.Controls.Add(Me.lblPatientName)
        Me.PatientInfoGroupBox.Name = "PatientInfoGroupBox"
        Me.PatientInfoGroupBox.TabStop = False
        '
        'lblMRN
        '
        resources.ApplyResources(Me.lblMRN, "lblMRN")
        Me.lblMRN.Name = "lblMRN"
        '
        'lblPHN
        '
        resources.ApplyResources(Me.lblPHN, "lblPHN")
        Me.lblPHN.Name = "lblPHN"
        '
        'SexLabel
        '
        resources.ApplyResources(Me.SexLabel, "SexLabel")
        Me.SexLabel.ForeColor = System.Drawing.Color.Blue
        Me.SexLabel.Name = "SexLabel"
        '
        'MRNLabel
        '
        resources.ApplyResources(Me.MRNLabel, "MRNLabel")
        Me.MRNLabel.ForeColor = System.Drawing.Color.Blue
        Me.MRNLabel.Name = "MRNLabel"
        '
        'PHNLabel
        '
        resources.ApplyResources(Me.PHNLabel, "PHNLabel")
        Me.PHNLabel.ForeColor = System.Drawing.Color.Blue
        Me.PHNLabel.Name = "PHNLabel"
        '
        'DOBLabel
        '
        resources.ApplyResources(Me.DOBLabel, "DOBLabel")
        Me.DOBLabel.ForeColor = System.Drawing.Color.Blue
        Me.DOBLabel.Name = "DOBLabel"
        '
        'patientNameLabel
        '
        resources.ApplyResources(Me.patientNameLabel, "patientNameLabel")
        Me.patientNameLabel.ForeColor = System.Drawing.Color.Blue
        Me.patientNameLabel.Name = "patientNameLabel"
        '
        'lblDOB
        '
        resources.ApplyResources(Me.lblDOB, "lblDOB")
        Me.lblDOB.Name = "lblDOB"
        '
        'lblPatientName
        '
        resources.ApplyResources(Me.lblPatientName, "lblPatientName")
        Me.lblPatientName.Name = "lblPatientName"
        '
        'CaseInfoGroupBox
        '
        resources.ApplyResources(Me.CaseInfoGroupBox, "CaseInfoGroupBox")
        Me.CaseInfoGroupBox.Controls.Add(Me.InstitutionNameLabel)
        Me.CaseInfoGroupBox.Controls.Add(Me.lblInstitution)
        Me.CaseInfoGroupBox.Controls.Add(Me.CaseTypeLabel)
        Me.CaseInfoGroupBox.Controls.Add(Me.lblCaseType)
        Me.CaseInfoGroupBox.Name = "CaseInfoGroupBox"
        Me.CaseInfoGroupBox.TabStop = False
        '
        'InstitutionNameLabel
        '
        resources.ApplyResources(Me.InstitutionNameLabel, "InstitutionNameLabel")
        Me.InstitutionNameLabel.ForeColor = System.Drawing.Color.Blue
        Me.InstitutionNameLabel.Name = "InstitutionNameLabel"
        '
        'lblInstitution
        '
        resources.ApplyResources(Me.lblInstitution, "lblInstitution")
        Me.lblInstitution.Name = "lblInstitution"
        '
        'CaseTypeLabel
        '
        resources.ApplyResources(Me.CaseTypeLabel, "CaseTypeLabel")
        Me.CaseTypeLabel.ForeColor = System.Drawing.Color.Blue
        Me.CaseTypeLabel.Name = "CaseTypeLabel"
        '
        'lblCaseType
        '
        resources.ApplyResources(Me.lblCaseType, "lblCaseType")
        Me.lblCaseType.Name = "lblCaseType"
        '
        'TransferToGroupBox
        '
        resources.ApplyResources(Me.TransferToGroupBox, "TransferToGroupBox")
        Me.TransferToGroupBox.Controls.Add(Me.cboTransferTo)
        Me.TransferToGroupBox.ForeColor = System.Drawing.Color.Red
        Me.TransferToGroupBox.Name = "TransferToGroupBox"
        Me.TransferToGroupBox.TabStop = False
        '
        'cboTransferTo
        '
        resources.ApplyResources(Me.cboTransferTo, "cboTransferTo")
        Me.cboTransferTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransferTo.FormattingEnabled = True
        Me.cboTransferTo.Name = "cboTransferTo"
        '
        'TransferCaseDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.tbnCancel
        Me.Controls.Add(Me.TransferToGroupBox)
        Me.Controls.Add(Me.CaseInfoGroupBox)
        Me.Controls.Add(Me.PatientInfoGroupBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TransferCaseDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PatientInfoGroupBox.ResumeLayout(False)
        Me.PatientInfoGroupBox.PerformLayout()
        Me.CaseInfoGroupBox.ResumeLayout(False)
        Me.CaseInfoGroupBox.PerformLayout()
        Me.TransferToGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents tbnCancel As Button
    Friend WithEvents PatientInfoGroupBox As GroupBox
    Friend WithEvents lblDOB As Label
    Friend WithEvents lblPatientName As Label
    Friend WithEvents CaseInfoGroupBox As GroupBox
    Friend WithEvents lblInstitution As Label
    Friend WithEvents lblCaseType As Label
    Friend WithEvents TransferToGroupBox As GroupBox
    Friend WithEvents InstitutionNameLabel As Label
    Friend WithEvents CaseTypeLabel As Label
    Friend WithEvents lblMRN As Label
    Friend WithEvents lblPHN As Label
    Friend WithEvents SexLabel As Label
    Friend WithEvents MRNLabel As Label
    Friend WithEvents PHNLabel As Label
    Friend WithEvents DOBLabel As Label
    Friend WithEvents patientNameLabel As Label
    Friend WithEvents cboTransferTo As ComboBox
End Class
