<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventLogFilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EventLogFilter))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboLevel = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboAccessType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tbtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbtnLoad = New System.Windows.Forms.ToolStripButton()
        Me.tbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbtnReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbtnExport = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtEntityID = New FenraLix.NumericBox()
        Me.txtPatientID = New FenraLix.NumericBox()
        Me.txtUserID = New RalbeVex.UserNameBox()
        Me.ctlLogTime = New LanleTo.LoggedTime()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboLevel
        '
        resources.ApplyResources(Me.cboLevel, "cboLevel")
        Me.cboLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Name = "cboLevel"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboCategory
        '
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Name = "cboCategory"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboSource
        '
        resources.ApplyResources(Me.cboSource, "cboSource")
        Me.cboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Name = "cboSource"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboAccessType
        '
        resources.ApplyResources(Me.cboAccessType, "cboAccessType")
        Me.cboAccessType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccessType.FormattingEnabled = True
        Me.cboAccessType.Name = "cboAccessType"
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
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbtnRefresh, Me.ToolStripSeparator1, Me.tbtnLoad, Me.tbtnSave, Me.ToolStripSeparator2, Me.tbtnReset, Me.ToolStripSeparator3, Me.tbtnExport})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tbtnRefresh
        '
        resources.ApplyResources(Me.tbtnRefresh, "tbtnRefresh")
        Me.tbtnRefresh.Name = "tbtnRefresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tbtnLoad
        '
        resources.ApplyResources(Me.tbtnLoad, "tbtnLoad")
        Me.tbtnLoad.Name = "tbtnLoad"
        '
        'tbtnSave
        '
        resources.ApplyResources(Me.tbtnSave, "tbtnSave")
        Me.tbtnSave.Name = "tbtnSave"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tbtnReset
        '
        resources.ApplyResources(Me.tbtnReset, "tbtnReset")
        Me.tbtnReset.Name = "tbtnReset"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tbtnExport
        '
        resources.ApplyResources(Me.tbtnExport, "tbtnExport")
        Me.tbtnExport.Name = "tbtnExport"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtEntityID, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPatientID, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtUserID, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboAccessType, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboCategory, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboLevel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ctlLogTime, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboSource, 1, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'txtEntityID
        '
        resources.ApplyResources(Me.txtEntityID, "txtEntityID")
        Me.txtEntityID.MaxValue = ""
        Me.txtEntityID.MinValue = ""
        Me.txtEntityID.Name = "txtEntityID"
        Me.txtEntityID.PrintUnderLine = True
        '
        'txtPatientID
        '
        resources.ApplyResources(Me.txtPatientID, "txtPatientID")
        Me.txtPatientID.MaxValue = ""
        Me.txtPatientID.MinValue = ""
        Me.txtPatientID.Name = "txtPatientID"
        Me.txtPatientID.PrintUnderLine = True
        '
        'txtUserID
        '
        resources.ApplyResources(Me.txtUserID, "txtUserID")
        Me.txtUserID.Name = "txtUserID"
        '
        'ctlLogTime
        '
        resources.ApplyResources(Me.ctlLogTime, "ctlLogTime")
        Me.ctlLogTime.EndDate = New Date(0)
        Me.ctlLogTime.Name = "ctlLogTime"
        Me.ctlLogTime.SelectedIndex = LanleTo.LoggedTime.LoggedTimeTypes.Today
        Me.ctlLogTime.StartDate = New Date(0)
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Interval = 500
        '
        'EventLogFilter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.LanleTo.My.Resources.Resources.filter
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "EventLogFilter"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents ctlLogTime As LoggedTime
    Friend WithEvents Label2 As Label
    Friend WithEvents cboLevel As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cboCategory As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cboSource As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboAccessType As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtUserID As RalbeVex.UserNameBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtPatientID As FenraLix.NumericBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtEntityID As FenraLix.NumericBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tbtnRefresh As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tbtnLoad As ToolStripButton
    Friend WithEvents tbtnSave As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tbtnReset As ToolStripButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tbtnExport As ToolStripButton
    Friend WithEvents tmrRefresh As Timer
End Class
