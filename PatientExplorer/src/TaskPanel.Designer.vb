<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TaskPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaskPanel))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ctlOtherDocument = New PatientExplorer.OtherDocGroupPanel()
        Me.ctlClinicDocuments = New PatientExplorer.ClinicDocumentTree()
        Me.btnSearch = New PatientExplorer.ImageButton()
        Me.btnDocument = New PatientExplorer.ImageButton()
        Me.btnLabData = New PatientExplorer.ImageButton()
        Me.btnMedicalRecord = New PatientExplorer.ImageButton()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Name = "lblTitle"
        '
        'ctlOtherDocument
        '
        resources.ApplyResources(Me.ctlOtherDocument, "ctlOtherDocument")
        Me.ctlOtherDocument.BackColor = System.Drawing.Color.White
        Me.ctlOtherDocument.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlOtherDocument.Name = "ctlOtherDocument"
        '
        'ctlClinicDocuments
        '
        resources.ApplyResources(Me.ctlClinicDocuments, "ctlClinicDocuments")
        Me.ctlClinicDocuments.Name = "ctlClinicDocuments"
        Me.ctlClinicDocuments.SelectedItem = ""
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnSearch.Caption = "收索"
        Me.btnSearch.ImageIndex = PatientExplorer.ImageButton.ImageButtonImages.Search
        Me.btnSearch.IsSelected = False
        Me.btnSearch.Name = "btnSearch"
        '
        'btnDocument
        '
        resources.ApplyResources(Me.btnDocument, "btnDocument")
        Me.btnDocument.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnDocument.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnDocument.Caption = "其他相关文档"
        Me.btnDocument.ImageIndex = PatientExplorer.ImageButton.ImageButtonImages.OtherDoc
        Me.btnDocument.IsSelected = False
        Me.btnDocument.Name = "btnDocument"
        '
        'btnLabData
        '
        resources.ApplyResources(Me.btnLabData, "btnLabData")
        Me.btnLabData.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnLabData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnLabData.Caption = "实验室检测报告"
        Me.btnLabData.ImageIndex = PatientExplorer.ImageButton.ImageButtonImages.LabData
        Me.btnLabData.IsSelected = False
        Me.btnLabData.Name = "btnLabData"
        '
        'btnMedicalRecord
        '
        resources.ApplyResources(Me.btnMedicalRecord, "btnMedicalRecord")
        Me.btnMedicalRecord.BackColor = System.Drawing.Color.DarkOrange
        Me.btnMedicalRecord.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMedicalRecord.Caption = "临床资料"
        Me.btnMedicalRecord.ImageIndex = PatientExplorer.ImageButton.ImageButtonImages.MedicalRecord
        Me.btnMedicalRecord.IsSelected = True
        Me.btnMedicalRecord.Name = "btnMedicalRecord"
        '
        'TaskPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlOtherDocument)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.ctlClinicDocuments)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnDocument)
        Me.Controls.Add(Me.btnLabData)
        Me.Controls.Add(Me.btnMedicalRecord)
        Me.Name = "TaskPanel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMedicalRecord As ImageButton
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnLabData As ImageButton
    Friend WithEvents btnDocument As ImageButton
    Friend WithEvents btnSearch As ImageButton
    Friend WithEvents ctlClinicDocuments As ClinicDocumentTree
    Friend WithEvents ctlOtherDocument As OtherDocGroupPanel
End Class
