<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewPtWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewPtWizard))
        Me.panToolbar = New System.Windows.Forms.Panel()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.ctlFileNoPanel = New PatientExplorer.FileNoPanel()
        Me.ctlWelcome = New PatientExplorer.ucPtWzdP1()
        Me.ctlDemographics = New PatientExplorer.ucPtWzdP4()
        Me.ctlPatientSearch = New PatientExplorer.ucPtWzdP3()
        Me.ctlSearchMethod = New PatientExplorer.ucPtWzdP2()
        Me.panToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'panToolbar
        '
        Me.panToolbar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panToolbar.Controls.Add(Me.btnFinish)
        Me.panToolbar.Controls.Add(Me.btnCancel)
        Me.panToolbar.Controls.Add(Me.btnNext)
        Me.panToolbar.Controls.Add(Me.btnBack)
        resources.ApplyResources(Me.panToolbar, "panToolbar")
        Me.panToolbar.Name = "panToolbar"
        '
        'btnFinish
        '
        resources.ApplyResources(Me.btnFinish, "btnFinish")
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'ctlFileNoPanel
        '
        resources.ApplyResources(Me.ctlFileNoPanel, "ctlFileNoPanel")
        Me.ctlFileNoPanel.Name = "ctlFileNoPanel"
        '
        'ctlWelcome
        '
        Me.ctlWelcome.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ctlWelcome, "ctlWelcome")
        Me.ctlWelcome.Name = "ctlWelcome"
        '
        'ctlDemographics
        '
        Me.ctlDemographics.FirstName = ""
        Me.ctlDemographics.Identifier = ""
        Me.ctlDemographics.LastName = ""
        resources.ApplyResources(Me.ctlDemographics, "ctlDemographics")
        Me.ctlDemographics.Name = "ctlDemographics"
        Me.ctlDemographics.PatientID = 0
        '
        'ctlPatientSearch
        '
        Me.ctlPatientSearch.FirstName = ""
        Me.ctlPatientSearch.LastName = ""
        resources.ApplyResources(Me.ctlPatientSearch, "ctlPatientSearch")
        Me.ctlPatientSearch.Name = "ctlPatientSearch"
        Me.ctlPatientSearch.PatientID = 0
        '
        'ctlSearchMethod
        '
        Me.ctlSearchMethod.Identifier = ""
        resources.ApplyResources(Me.ctlSearchMethod, "ctlSearchMethod")
        Me.ctlSearchMethod.Name = "ctlSearchMethod"
        Me.ctlSearchMethod.SearchMethod = PatientExplorer.ucPtWzdP2.SearchPatientMethods.byName
        '
        'frmNewPtWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panToolbar)
        Me.Controls.Add(Me.ctlWelcome)
        Me.Controls.Add(Me.ctlDemographics)
        Me.Controls.Add(Me.ctlPatientSearch)
        Me.Controls.Add(Me.ctlSearchMethod)
        Me.Controls.Add(Me.ctlFileNoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmNewPtWizard"
        Me.panToolbar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panToolbar As System.Windows.Forms.Panel
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents ctlWelcome As ucPtWzdP1
    Friend WithEvents ctlSearchMethod As ucPtWzdP2
    Friend WithEvents ctlPatientSearch As ucPtWzdP3
    Friend WithEvents ctlDemographics As ucPtWzdP4
    Friend WithEvents ctlFileNoPanel As FileNoPanel
End Class
