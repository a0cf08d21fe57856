<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PtCaseDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PtCaseDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtScreenID = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStudyID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboCurrentStatus = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtInstitution = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboStudyProtocol = New System.Windows.Forms.ComboBox()
        Me.chkFAS = New System.Windows.Forms.CheckBox()
        Me.chkPPS = New System.Windows.Forms.CheckBox()
        Me.chkSS = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboAccessType = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboProcedureStatus = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboProcedureReason = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboOHSRisks = New System.Windows.Forms.ComboBox()
        Me.chkVinV = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpStudyInfo = New System.Windows.Forms.TabPage()
        Me.ExclusionReasonTextBox = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DiseaseSeverityComboBox = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DiseaseValveComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboBicuspidType = New System.Windows.Forms.ComboBox()
        Me.cboMorphology = New System.Windows.Forms.ComboBox()
        Me.DiseaseTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chkJValveUsed = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtDeceasedDate = New System.Windows.Forms.DateTimePicker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkSAE = New System.Windows.Forms.CheckBox()
        Me.chkMACE = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ctlVinVLocation = New PatientExplorer.VinVLocation()
        Me.ctlProcedureTypeBox = New PatientExplorer.ProcedureTypeBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpStudyInfo.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtScreenID
        '
        resources.ApplyResources(Me.txtScreenID, "txtScreenID")
        Me.txtScreenID.Name = "txtScreenID"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtStudyID
        '
        resources.ApplyResources(Me.txtStudyID, "txtStudyID")
        Me.txtStudyID.Name = "txtStudyID"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboCurrentStatus
        '
        Me.cboCurrentStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrentStatus.FormattingEnabled = True
        resources.ApplyResources(Me.cboCurrentStatus, "cboCurrentStatus")
        Me.cboCurrentStatus.Name = "cboCurrentStatus"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtInstitution
        '
        resources.ApplyResources(Me.txtInstitution, "txtInstitution")
        Me.txtInstitution.Name = "txtInstitution"
        Me.txtInstitution.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboStudyProtocol
        '
        Me.cboStudyProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStudyProtocol.FormattingEnabled = True
        resources.ApplyResources(Me.cboStudyProtocol, "cboStudyProtocol")
        Me.cboStudyProtocol.Name = "cboStudyProtocol"
        '
        'chkFAS
        '
        resources.ApplyResources(Me.chkFAS, "chkFAS")
        Me.chkFAS.Name = "chkFAS"
        Me.chkFAS.UseVisualStyleBackColor = True
        '
        'chkPPS
        '
        resources.ApplyResources(Me.chkPPS, "chkPPS")
        Me.chkPPS.Name = "chkPPS"
        Me.chkPPS.UseVisualStyleBackColor = True
        '
        'chkSS
        '
        resources.ApplyResources(Me.chkSS, "chkSS")
        Me.chkSS.Name = "chkSS"
        Me.chkSS.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboAccessType
        '
        Me.cboAccessType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccessType.FormattingEnabled = True
        resources.ApplyResources(Me.cboAccessType, "cboAccessType")
        Me.cboAccessType.Name = "cboAccessType"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboProcedureStatus
        '
        Me.cboProcedureStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedureStatus.FormattingEnabled = True
        resources.ApplyResources(Me.cboProcedureStatus, "cboProcedureStatus")
        Me.cboProcedureStatus.Name = "cboProcedureStatus"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboProcedureReason
        '
        Me.cboProcedureReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedureReason.FormattingEnabled = True
        resources.ApplyResources(Me.cboProcedureReason, "cboProcedureReason")
        Me.cboProcedureReason.Name = "cboProcedureReason"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboOHSRisks
        '
        Me.cboOHSRisks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOHSRisks.FormattingEnabled = True
        resources.ApplyResources(Me.cboOHSRisks, "cboOHSRisks")
        Me.cboOHSRisks.Name = "cboOHSRisks"
        '
        'chkVinV
        '
        resources.ApplyResources(Me.chkVinV, "chkVinV")
        Me.chkVinV.Name = "chkVinV"
        Me.chkVinV.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpStudyInfo)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tpStudyInfo
        '
        Me.tpStudyInfo.Controls.Add(Me.Label2)
        Me.tpStudyInfo.Controls.Add(Me.Label4)
        Me.tpStudyInfo.Controls.Add(Me.txtInstitution)
        Me.tpStudyInfo.Controls.Add(Me.Label7)
        Me.tpStudyInfo.Controls.Add(Me.ExclusionReasonTextBox)
        Me.tpStudyInfo.Controls.Add(Me.txtStudyID)
        Me.tpStudyInfo.Controls.Add(Me.cboCurrentStatus)
        Me.tpStudyInfo.Controls.Add(Me.Label5)
        Me.tpStudyInfo.Controls.Add(Me.cboStudyProtocol)
        Me.tpStudyInfo.Controls.Add(Me.Label18)
        Me.tpStudyInfo.Controls.Add(Me.txtScreenID)
        Me.tpStudyInfo.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.tpStudyInfo, "tpStudyInfo")
        Me.tpStudyInfo.Name = "tpStudyInfo"
        Me.tpStudyInfo.UseVisualStyleBackColor = True
        '
        'ExclusionReasonTextBox
        '
        resources.ApplyResources(Me.ExclusionReasonTextBox, "ExclusionReasonTextBox")
        Me.ExclusionReasonTextBox.Name = "ExclusionReasonTextBox"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DiseaseSeverityComboBox)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.DiseaseValveComboBox)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.cboBicuspidType)
        Me.TabPage2.Controls.Add(Me.cboMorphology)
        Me.TabPage2.Controls.Add(Me.DiseaseTypeComboBox)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DiseaseSeverityComboBox
        '
        Me.DiseaseSeverityComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiseaseSeverityComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.DiseaseSeverityComboBox, "DiseaseSeverityComboBox")
        Me.DiseaseSeverityComboBox.Name = "DiseaseSeverityComboBox"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'DiseaseValveComboBox
        '
        Me.DiseaseValveComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiseaseValveComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.DiseaseValveComboBox, "DiseaseValveComboBox")
        Me.DiseaseValveComboBox.Name = "DiseaseValveComboBox"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboBicuspidType
        '
        Me.cboBicuspidType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBicuspidType.FormattingEnabled = True
        resources.ApplyResources(Me.cboBicuspidType, "cboBicuspidType")
        Me.cboBicuspidType.Name = "cboBicuspidType"
        '
        'cboMorphology
        '
        Me.cboMorphology.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMorphology.FormattingEnabled = True
        resources.ApplyResources(Me.cboMorphology, "cboMorphology")
        Me.cboMorphology.Name = "cboMorphology"
        '
        'DiseaseTypeComboBox
        '
        Me.DiseaseTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiseaseTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.DiseaseTypeComboBox, "DiseaseTypeComboBox")
        Me.DiseaseTypeComboBox.Name = "DiseaseTypeComboBox"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ctlVinVLocation)
        Me.TabPage3.Controls.Add(Me.ctlProcedureTypeBox)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.cboOHSRisks)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.cboAccessType)
        Me.TabPage3.Controls.Add(Me.chkJValveUsed)
        Me.TabPage3.Controls.Add(Me.chkVinV)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.cboProcedureReason)
        Me.TabPage3.Controls.Add(Me.cboProcedureStatus)
        Me.TabPage3.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkJValveUsed
        '
        resources.ApplyResources(Me.chkJValveUsed, "chkJValveUsed")
        Me.chkJValveUsed.Name = "chkJValveUsed"
        Me.chkJValveUsed.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtDeceasedDate)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.chkSAE)
        Me.GroupBox2.Controls.Add(Me.chkMACE)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'txtDeceasedDate
        '
        Me.txtDeceasedDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.txtDeceasedDate, "txtDeceasedDate")
        Me.txtDeceasedDate.Name = "txtDeceasedDate"
        Me.txtDeceasedDate.ShowCheckBox = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'chkSAE
        '
        resources.ApplyResources(Me.chkSAE, "chkSAE")
        Me.chkSAE.Name = "chkSAE"
        Me.chkSAE.UseVisualStyleBackColor = True
        '
        'chkMACE
        '
        resources.ApplyResources(Me.chkMACE, "chkMACE")
        Me.chkMACE.Name = "chkMACE"
        Me.chkMACE.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFAS)
        Me.GroupBox1.Controls.Add(Me.chkSS)
        Me.GroupBox1.Controls.Add(Me.chkPPS)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ctlVinVLocation
        '
        resources.ApplyResources(Me.ctlVinVLocation, "ctlVinVLocation")
        Me.ctlVinVLocation.Name = "ctlVinVLocation"
        Me.ctlVinVLocation.Values = ""
        '
        'ctlProcedureTypeBox
        '
        resources.ApplyResources(Me.ctlProcedureTypeBox, "ctlProcedureTypeBox")
        Me.ctlProcedureTypeBox.Name = "ctlProcedureTypeBox"
        Me.ctlProcedureTypeBox.Values = ""
        '
        'PtCaseDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PtCaseDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpStudyInfo.ResumeLayout(False)
        Me.tpStudyInfo.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtScreenID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtStudyID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboCurrentStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtInstitution As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboStudyProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents chkFAS As System.Windows.Forms.CheckBox
    Friend WithEvents chkPPS As System.Windows.Forms.CheckBox
    Friend WithEvents chkSS As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboAccessType As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboProcedureStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboProcedureReason As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboOHSRisks As System.Windows.Forms.ComboBox
    Friend WithEvents chkVinV As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpStudyInfo As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents chkJValveUsed As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txtDeceasedDate As DateTimePicker
    Friend WithEvents Label17 As Label
    Friend WithEvents chkSAE As CheckBox
    Friend WithEvents chkMACE As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cboBicuspidType As ComboBox
    Friend WithEvents cboMorphology As ComboBox
    Friend WithEvents DiseaseTypeComboBox As ComboBox
    Friend WithEvents ctlProcedureTypeBox As ProcedureTypeBox
    Friend WithEvents ctlVinVLocation As VinVLocation
    Friend WithEvents DiseaseSeverityComboBox As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents DiseaseValveComboBox As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ExclusionReasonTextBox As TextBox
    Friend WithEvents Label18 As Label
End Class
