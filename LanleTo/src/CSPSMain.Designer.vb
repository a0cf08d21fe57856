<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CSPSMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CSPSMain))
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChangePassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetPassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChangeSecureQuestion = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveTrustedLoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SwitchHomeInstitutionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLocalDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFSp01 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPatient = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewPatient = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenPatient = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuListView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDetailView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLargeIconView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSmallIconView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTileView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChinese = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBATools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SyncCRFsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHowDoI = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDataDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSp01 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAFibWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssUserName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssInstitution = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDBName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.ilsIcons32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsIcons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.barMain = New CydaLin.ButtonListBar()
        Me.ctlReports = New DorriTec.ReportListPanel()
        Me.ctlToolsPanel = New CSAdmin.ToolsPanel()
        Me.ctlPatientView = New PatientExplorer.PatientView()
        Me.ctlPtExplorer = New PatientExplorer.PTExplorer()
        Me.ctlQAViewer = New PatientExplorer.QAViewer()
        Me.ctlEventLogView = New EventLogView()
        Me.tmrStart = New System.Windows.Forms.Timer(Me.components)
        Me.tmrExit = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.msMain.SuspendLayout()
        Me.ssMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMain
        '
        resources.ApplyResources(Me.msMain, "msMain")
        Me.HelpProvider1.SetHelpKeyword(Me.msMain, resources.GetString("msMain.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.msMain, CType(resources.GetObject("msMain.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.msMain, resources.GetString("msMain.HelpString"))
        Me.msMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuPatient, Me.mnuEdit, Me.mnuView, Me.mnuBATools, Me.mnuHelp})
        Me.msMain.Name = "msMain"
        Me.HelpProvider1.SetShowHelp(Me.msMain, CType(resources.GetObject("msMain.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.msMain, resources.GetString("msMain.ToolTip"))
        '
        'mnuFile
        '
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChangePassword, Me.mnuResetPassword, Me.mnuChangeSecureQuestion, Me.RemoveTrustedLoginToolStripMenuItem, Me.ToolStripSeparator5, Me.SwitchHomeInstitutionToolStripMenuItem, Me.ToolStripMenuItem2, Me.mnuFSp01, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuChangePassword
        '
        resources.ApplyResources(Me.mnuChangePassword, "mnuChangePassword")
        Me.mnuChangePassword.Name = "mnuChangePassword"
        '
        'mnuResetPassword
        '
        resources.ApplyResources(Me.mnuResetPassword, "mnuResetPassword")
        Me.mnuResetPassword.Name = "mnuResetPassword"
        '
        'mnuChangeSecureQuestion
        '
        resources.ApplyResources(Me.mnuChangeSecureQuestion, "mnuChangeSecureQuestion")
        Me.mnuChangeSecureQuestion.Name = "mnuChangeSecureQuestion"
        '
        'RemoveTrustedLoginToolStripMenuItem
        '
        resources.ApplyResources(Me.RemoveTrustedLoginToolStripMenuItem, "RemoveTrustedLoginToolStripMenuItem")
        Me.RemoveTrustedLoginToolStripMenuItem.Name = "RemoveTrustedLoginToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'SwitchHomeInstitutionToolStripMenuItem
        '
        resources.ApplyResources(Me.SwitchHomeInstitutionToolStripMenuItem, "SwitchHomeInstitutionToolStripMenuItem")
        Me.SwitchHomeInstitutionToolStripMenuItem.Name = "SwitchHomeInstitutionToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProd, Me.mnuQA, Me.mnuLocalDB})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'mnuProd
        '
        resources.ApplyResources(Me.mnuProd, "mnuProd")
        Me.mnuProd.Checked = True
        Me.mnuProd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuProd.Name = "mnuProd"
        '
        'mnuQA
        '
        resources.ApplyResources(Me.mnuQA, "mnuQA")
        Me.mnuQA.Name = "mnuQA"
        '
        'mnuLocalDB
        '
        resources.ApplyResources(Me.mnuLocalDB, "mnuLocalDB")
        Me.mnuLocalDB.Name = "mnuLocalDB"
        '
        'mnuFSp01
        '
        resources.ApplyResources(Me.mnuFSp01, "mnuFSp01")
        Me.mnuFSp01.Name = "mnuFSp01"
        '
        'mnuExit
        '
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        Me.mnuExit.Name = "mnuExit"
        '
        'mnuPatient
        '
        resources.ApplyResources(Me.mnuPatient, "mnuPatient")
        Me.mnuPatient.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewPatient, Me.mnuOpenPatient, Me.ToolStripSeparator6, Me.ExportDataToolStripMenuItem, Me.ImportDataToolStripMenuItem})
        Me.mnuPatient.Name = "mnuPatient"
        '
        'mnuNewPatient
        '
        resources.ApplyResources(Me.mnuNewPatient, "mnuNewPatient")
        Me.mnuNewPatient.Name = "mnuNewPatient"
        '
        'mnuOpenPatient
        '
        resources.ApplyResources(Me.mnuOpenPatient, "mnuOpenPatient")
        Me.mnuOpenPatient.Name = "mnuOpenPatient"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ExportDataToolStripMenuItem
        '
        resources.ApplyResources(Me.ExportDataToolStripMenuItem, "ExportDataToolStripMenuItem")
        Me.ExportDataToolStripMenuItem.Name = "ExportDataToolStripMenuItem"
        '
        'ImportDataToolStripMenuItem
        '
        resources.ApplyResources(Me.ImportDataToolStripMenuItem, "ImportDataToolStripMenuItem")
        Me.ImportDataToolStripMenuItem.Name = "ImportDataToolStripMenuItem"
        '
        'mnuEdit
        '
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        Me.mnuEdit.Name = "mnuEdit"
        '
        'mnuView
        '
        resources.ApplyResources(Me.mnuView, "mnuView")
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuListView, Me.mnuDetailView, Me.mnuLargeIconView, Me.mnuSmallIconView, Me.mnuTileView, Me.ToolStripSeparator2, Me.ToolStripMenuItem1})
        Me.mnuView.Name = "mnuView"
        '
        'mnuListView
        '
        resources.ApplyResources(Me.mnuListView, "mnuListView")
        Me.mnuListView.Name = "mnuListView"
        '
        'mnuDetailView
        '
        resources.ApplyResources(Me.mnuDetailView, "mnuDetailView")
        Me.mnuDetailView.Checked = True
        Me.mnuDetailView.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDetailView.Name = "mnuDetailView"
        '
        'mnuLargeIconView
        '
        resources.ApplyResources(Me.mnuLargeIconView, "mnuLargeIconView")
        Me.mnuLargeIconView.Name = "mnuLargeIconView"
        '
        'mnuSmallIconView
        '
        resources.ApplyResources(Me.mnuSmallIconView, "mnuSmallIconView")
        Me.mnuSmallIconView.Name = "mnuSmallIconView"
        '
        'mnuTileView
        '
        resources.ApplyResources(Me.mnuTileView, "mnuTileView")
        Me.mnuTileView.Name = "mnuTileView"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEnglish, Me.mnuChinese})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'mnuEnglish
        '
        resources.ApplyResources(Me.mnuEnglish, "mnuEnglish")
        Me.mnuEnglish.Name = "mnuEnglish"
        '
        'mnuChinese
        '
        resources.ApplyResources(Me.mnuChinese, "mnuChinese")
        Me.mnuChinese.Name = "mnuChinese"
        '
        'mnuBATools
        '
        resources.ApplyResources(Me.mnuBATools, "mnuBATools")
        Me.mnuBATools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.ToolStripSeparator4, Me.BackupMenuItem, Me.RestoreToolStripMenuItem, Me.ToolStripSeparator7, Me.SyncCRFsToolStripMenuItem})
        Me.mnuBATools.Name = "mnuBATools"
        '
        'mnuOptions
        '
        resources.ApplyResources(Me.mnuOptions, "mnuOptions")
        Me.mnuOptions.Name = "mnuOptions"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'BackupMenuItem
        '
        resources.ApplyResources(Me.BackupMenuItem, "BackupMenuItem")
        Me.BackupMenuItem.Name = "BackupMenuItem"
        '
        'RestoreToolStripMenuItem
        '
        resources.ApplyResources(Me.RestoreToolStripMenuItem, "RestoreToolStripMenuItem")
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'SyncCRFsToolStripMenuItem
        '
        resources.ApplyResources(Me.SyncCRFsToolStripMenuItem, "SyncCRFsToolStripMenuItem")
        Me.SyncCRFsToolStripMenuItem.Name = "SyncCRFsToolStripMenuItem"
        '
        'mnuHelp
        '
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHowDoI, Me.mnuHelpSearch, Me.mnuHelpContents, Me.mnuHelpIndex, Me.ToolStripSeparator3, Me.mnuDataDictionary, Me.mnuHSp01, Me.mnuAFibWeb, Me.ToolStripSeparator1, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        '
        'mnuHowDoI
        '
        resources.ApplyResources(Me.mnuHowDoI, "mnuHowDoI")
        Me.mnuHowDoI.Name = "mnuHowDoI"
        '
        'mnuHelpSearch
        '
        resources.ApplyResources(Me.mnuHelpSearch, "mnuHelpSearch")
        Me.mnuHelpSearch.Name = "mnuHelpSearch"
        '
        'mnuHelpContents
        '
        resources.ApplyResources(Me.mnuHelpContents, "mnuHelpContents")
        Me.mnuHelpContents.Name = "mnuHelpContents"
        '
        'mnuHelpIndex
        '
        resources.ApplyResources(Me.mnuHelpIndex, "mnuHelpIndex")
        Me.mnuHelpIndex.Name = "mnuHelpIndex"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuDataDictionary
        '
        resources.ApplyResources(Me.mnuDataDictionary, "mnuDataDictionary")
        Me.mnuDataDictionary.Image = My.Resources.Resources.Dictionary
        Me.mnuDataDictionary.Name = "mnuDataDictionary"
        '
        'mnuHSp01
        '
        resources.ApplyResources(Me.mnuHSp01, "mnuHSp01")
        Me.mnuHSp01.Name = "mnuHSp01"
        '
        'mnuAFibWeb
        '
        resources.ApplyResources(Me.mnuAFibWeb, "mnuAFibWeb")
        Me.mnuAFibWeb.Name = "mnuAFibWeb"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuAbout
        '
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        Me.mnuAbout.Name = "mnuAbout"
        '
        'ssMain
        '
        resources.ApplyResources(Me.ssMain, "ssMain")
        Me.HelpProvider1.SetHelpKeyword(Me.ssMain, resources.GetString("ssMain.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ssMain, CType(resources.GetObject("ssMain.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ssMain, resources.GetString("ssMain.HelpString"))
        Me.ssMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage, Me.tssUserName, Me.tssInstitution, Me.lblDBName})
        Me.ssMain.Name = "ssMain"
        Me.HelpProvider1.SetShowHelp(Me.ssMain, CType(resources.GetObject("ssMain.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ssMain, resources.GetString("ssMain.ToolTip"))
        '
        'tsslMessage
        '
        resources.ApplyResources(Me.tsslMessage, "tsslMessage")
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Spring = True
        '
        'tssUserName
        '
        resources.ApplyResources(Me.tssUserName, "tssUserName")
        Me.tssUserName.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tssUserName.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.tssUserName.Image = My.Resources.Resources.User
        Me.tssUserName.Name = "tssUserName"
        '
        'tssInstitution
        '
        resources.ApplyResources(Me.tssInstitution, "tssInstitution")
        Me.tssInstitution.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tssInstitution.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.tssInstitution.Image = My.Resources.Resources.HomeInstitution
        Me.tssInstitution.Name = "tssInstitution"
        '
        'lblDBName
        '
        resources.ApplyResources(Me.lblDBName, "lblDBName")
        Me.lblDBName.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDBName.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblDBName.Image = My.Resources.Resources.db
        Me.lblDBName.Name = "lblDBName"
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        Me.HelpProvider1.SetHelpKeyword(Me.tsMain, resources.GetString("tsMain.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.tsMain, CType(resources.GetObject("tsMain.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.tsMain, resources.GetString("tsMain.HelpString"))
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsMain.Name = "tsMain"
        Me.HelpProvider1.SetShowHelp(Me.tsMain, CType(resources.GetObject("tsMain.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.tsMain, resources.GetString("tsMain.ToolTip"))
        '
        'ilsIcons32
        '
        Me.ilsIcons32.ImageStream = CType(resources.GetObject("ilsIcons32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons32.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsIcons32.Images.SetKeyName(0, "")
        Me.ilsIcons32.Images.SetKeyName(1, "")
        Me.ilsIcons32.Images.SetKeyName(2, "")
        Me.ilsIcons32.Images.SetKeyName(3, "")
        Me.ilsIcons32.Images.SetKeyName(4, "")
        Me.ilsIcons32.Images.SetKeyName(5, "eventlog32.png")
        Me.ilsIcons32.Images.SetKeyName(6, "Chart32.png")
        Me.ilsIcons32.Images.SetKeyName(7, "PTExplorer.png")
        Me.ilsIcons32.Images.SetKeyName(8, "qa32.png")
        '
        'ilsIcons16
        '
        Me.ilsIcons16.ImageStream = CType(resources.GetObject("ilsIcons16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons16.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsIcons16.Images.SetKeyName(0, "")
        Me.ilsIcons16.Images.SetKeyName(1, "")
        Me.ilsIcons16.Images.SetKeyName(2, "")
        Me.ilsIcons16.Images.SetKeyName(3, "")
        Me.ilsIcons16.Images.SetKeyName(4, "")
        Me.ilsIcons16.Images.SetKeyName(5, "eventlog16.png")
        Me.ilsIcons16.Images.SetKeyName(6, "Chart16.png")
        Me.ilsIcons16.Images.SetKeyName(7, "PTExplorer16.ico")
        Me.ilsIcons16.Images.SetKeyName(8, "qa16.png")
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'barMain
        '
        resources.ApplyResources(Me.barMain, "barMain")
        Me.barMain.BackColor = System.Drawing.Color.White
        Me.barMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.barMain.ButtonWidth = 96
        Me.HelpProvider1.SetHelpKeyword(Me.barMain, resources.GetString("barMain.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.barMain, CType(resources.GetObject("barMain.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.barMain, resources.GetString("barMain.HelpString"))
        Me.barMain.ImageList = Nothing
        Me.barMain.Name = "barMain"
        Me.HelpProvider1.SetShowHelp(Me.barMain, CType(resources.GetObject("barMain.ShowHelp"), Boolean))
        Me.barMain.ToolTip = Nothing
        Me.ToolTip1.SetToolTip(Me.barMain, resources.GetString("barMain.ToolTip"))
        '
        'ctlReports
        '
        resources.ApplyResources(Me.ctlReports, "ctlReports")
        Me.ctlReports.BackColor = System.Drawing.Color.White
        Me.ctlReports.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HelpProvider1.SetHelpKeyword(Me.ctlReports, resources.GetString("ctlReports.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlReports, CType(resources.GetObject("ctlReports.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlReports, resources.GetString("ctlReports.HelpString"))
        Me.ctlReports.InstitutionID = CType(0, Short)
        Me.ctlReports.Name = "ctlReports"
        Me.HelpProvider1.SetShowHelp(Me.ctlReports, CType(resources.GetObject("ctlReports.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlReports, resources.GetString("ctlReports.ToolTip"))
        '
        'ctlToolsPanel
        '
        resources.ApplyResources(Me.ctlToolsPanel, "ctlToolsPanel")
        Me.ctlToolsPanel.BackColor = System.Drawing.Color.White
        Me.ctlToolsPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ctlToolsPanel.DBType = CType(0, Short)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlToolsPanel, resources.GetString("ctlToolsPanel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlToolsPanel, CType(resources.GetObject("ctlToolsPanel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlToolsPanel, resources.GetString("ctlToolsPanel.HelpString"))
        Me.ctlToolsPanel.InstitutionID = CType(0, Short)
        Me.ctlToolsPanel.Name = "ctlToolsPanel"
        Me.HelpProvider1.SetShowHelp(Me.ctlToolsPanel, CType(resources.GetObject("ctlToolsPanel.ShowHelp"), Boolean))
        Me.ctlToolsPanel.SplitterDistance = 186
        Me.ToolTip1.SetToolTip(Me.ctlToolsPanel, resources.GetString("ctlToolsPanel.ToolTip"))
        Me.ctlToolsPanel.UserType = CType(0, Short)
        '
        'ctlPatientView
        '
        resources.ApplyResources(Me.ctlPatientView, "ctlPatientView")
        Me.ctlPatientView.CanViewPatientID = False
        Me.HelpProvider1.SetHelpKeyword(Me.ctlPatientView, resources.GetString("ctlPatientView.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlPatientView, CType(resources.GetObject("ctlPatientView.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlPatientView, resources.GetString("ctlPatientView.HelpString"))
        Me.ctlPatientView.LanguageID = CType(0, Short)
        Me.ctlPatientView.Name = "ctlPatientView"
        Me.HelpProvider1.SetShowHelp(Me.ctlPatientView, CType(resources.GetObject("ctlPatientView.ShowHelp"), Boolean))
        Me.ctlPatientView.SplitterDistance = 25
        Me.ctlPatientView.SystemName = ""
        Me.ToolTip1.SetToolTip(Me.ctlPatientView, resources.GetString("ctlPatientView.ToolTip"))
        Me.ctlPatientView.UserInfo = "asdf" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                "
        Me.ctlPatientView.View = System.Windows.Forms.View.Details
        '
        'ctlPtExplorer
        '
        resources.ApplyResources(Me.ctlPtExplorer, "ctlPtExplorer")
        Me.ctlPtExplorer.DocListViewFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlPtExplorer.DocTreeFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.ctlPtExplorer, resources.GetString("ctlPtExplorer.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlPtExplorer, CType(resources.GetObject("ctlPtExplorer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlPtExplorer, resources.GetString("ctlPtExplorer.HelpString"))
        Me.ctlPtExplorer.LanguageID = CType(0, Short)
        Me.ctlPtExplorer.Name = "ctlPtExplorer"
        Me.HelpProvider1.SetShowHelp(Me.ctlPtExplorer, CType(resources.GetObject("ctlPtExplorer.ShowHelp"), Boolean))
        Me.ctlPtExplorer.SplitterDistance = 25
        Me.ctlPtExplorer.SystemName = ""
        Me.ToolTip1.SetToolTip(Me.ctlPtExplorer, resources.GetString("ctlPtExplorer.ToolTip"))
        Me.ctlPtExplorer.UserInfo = "asdf" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                "
        Me.ctlPtExplorer.View = System.Windows.Forms.View.Details
        '
        'ctlQAViewer
        '
        resources.ApplyResources(Me.ctlQAViewer, "ctlQAViewer")
        Me.HelpProvider1.SetHelpKeyword(Me.ctlQAViewer, resources.GetString("ctlQAViewer.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlQAViewer, CType(resources.GetObject("ctlQAViewer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlQAViewer, resources.GetString("ctlQAViewer.HelpString"))
        Me.ctlQAViewer.Name = "ctlQAViewer"
        Me.ctlQAViewer.NumberNotAnswer = 0
        Me.HelpProvider1.SetShowHelp(Me.ctlQAViewer, CType(resources.GetObject("ctlQAViewer.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlQAViewer, resources.GetString("ctlQAViewer.ToolTip"))
        '
        'ctlEventLogView
        '
        resources.ApplyResources(Me.ctlEventLogView, "ctlEventLogView")
        Me.HelpProvider1.SetHelpKeyword(Me.ctlEventLogView, resources.GetString("ctlEventLogView.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlEventLogView, CType(resources.GetObject("ctlEventLogView.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlEventLogView, resources.GetString("ctlEventLogView.HelpString"))
        Me.ctlEventLogView.LanguageID = 0
        Me.ctlEventLogView.Name = "ctlEventLogView"
        Me.HelpProvider1.SetShowHelp(Me.ctlEventLogView, CType(resources.GetObject("ctlEventLogView.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlEventLogView, resources.GetString("ctlEventLogView.ToolTip"))
        '
        'tmrStart
        '
        '
        'tmrExit
        '
        Me.tmrExit.Interval = 10
        '
        'ToolTip1
        '
        '
        'CSPSMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlPatientView)
        Me.Controls.Add(Me.barMain)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.msMain)
        Me.Controls.Add(Me.ctlToolsPanel)
        Me.Controls.Add(Me.ctlReports)
        Me.Controls.Add(Me.ctlPtExplorer)
        Me.Controls.Add(Me.ctlEventLogView)
        Me.Controls.Add(Me.ctlQAViewer)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MainMenuStrip = Me.msMain
        Me.Name = "CSPSMain"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents barMain As CydaLin.ButtonListBar
    Friend WithEvents ilsIcons32 As System.Windows.Forms.ImageList
    Friend WithEvents ilsIcons16 As System.Windows.Forms.ImageList
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPatient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBATools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenPatient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewPatient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHowDoI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSp01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangePassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFSp01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAFibWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssUserName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssInstitution As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ctlPtExplorer As PatientExplorer.PTExplorer
    Friend WithEvents ctlToolsPanel As CSAdmin.ToolsPanel
    Friend WithEvents ctlEventLogView As EventLogView
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents tmrStart As System.Windows.Forms.Timer
    Friend WithEvents tmrExit As System.Windows.Forms.Timer
    Friend WithEvents mnuListView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDetailView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLargeIconView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSmallIconView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTileView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctlReports As DorriTec.ReportListPanel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChinese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDataDictionary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDBName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ctlQAViewer As PatientExplorer.QAViewer
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents mnuProd As ToolStripMenuItem
    Friend WithEvents mnuQA As ToolStripMenuItem
    Friend WithEvents mnuLocalDB As ToolStripMenuItem
    Friend WithEvents mnuResetPassword As ToolStripMenuItem
    Friend WithEvents mnuChangeSecureQuestion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents SwitchHomeInstitutionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents BackupMenuItem As ToolStripMenuItem
    Friend WithEvents ctlPatientView As PatientExplorer.PatientView
    Friend WithEvents RemoveTrustedLoginToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ImportDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents SyncCRFsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RestoreToolStripMenuItem As ToolStripMenuItem
End Class
