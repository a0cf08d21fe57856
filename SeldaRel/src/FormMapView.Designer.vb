<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMapView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMapView))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnMissing = New FenraLix.SmallIconButton()
        Me.btnClear = New FenraLix.SmallIconButton()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ctlDocTree = New System.Windows.Forms.TreeView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveDataReviewButton = New System.Windows.Forms.Button()
        Me.DataReviewPanel = New System.Windows.Forms.Panel()
        Me.CommentsButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CancelDataReviewButton = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.DataReviewPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnMissing)
        Me.Panel1.Controls.Add(Me.btnClear)
        Me.Panel1.Controls.Add(Me.txtSearch)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.btnLast)
        Me.Panel1.Controls.Add(Me.lblResult)
        Me.Panel1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnMissing
        '
        Me.btnMissing.ButtonType = FenraLix.SmallIconButton.ButtonTypes.Check
        Me.btnMissing.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnMissing, "btnMissing")
        Me.btnMissing.Name = "btnMissing"
        Me.ToolTip1.SetToolTip(Me.btnMissing, resources.GetString("btnMissing.ToolTip"))
        Me.btnMissing.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.ButtonType = FenraLix.SmallIconButton.ButtonTypes.Cancel
        Me.btnClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.ToolTip1.SetToolTip(Me.btnClear, resources.GetString("btnClear.ToolTip"))
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'btnNext
        '
        Me.btnNext.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.ToolTip1.SetToolTip(Me.btnNext, resources.GetString("btnNext.ToolTip"))
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnLast, "btnLast")
        Me.btnLast.Image = My.Resources.Resources.arrow_down
        Me.btnLast.Name = "btnLast"
        Me.ToolTip1.SetToolTip(Me.btnLast, resources.GetString("btnLast.ToolTip"))
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'lblResult
        '
        resources.ApplyResources(Me.lblResult, "lblResult")
        Me.lblResult.Name = "lblResult"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ctlDocTree
        '
        resources.ApplyResources(Me.ctlDocTree, "ctlDocTree")
        Me.ctlDocTree.Name = "ctlDocTree"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'SaveDataReviewButton
        '
        resources.ApplyResources(Me.SaveDataReviewButton, "SaveDataReviewButton")
        Me.SaveDataReviewButton.Name = "SaveDataReviewButton"
        Me.SaveDataReviewButton.UseVisualStyleBackColor = True
        '
        'DataReviewPanel
        '
        Me.DataReviewPanel.BackColor = System.Drawing.Color.White
        Me.DataReviewPanel.Controls.Add(Me.CommentsButton)
        Me.DataReviewPanel.Controls.Add(Me.Label2)
        Me.DataReviewPanel.Controls.Add(Me.CancelDataReviewButton)
        Me.DataReviewPanel.Controls.Add(Me.SaveDataReviewButton)
        resources.ApplyResources(Me.DataReviewPanel, "DataReviewPanel")
        Me.DataReviewPanel.Name = "DataReviewPanel"
        '
        'CommentsButton
        '
        resources.ApplyResources(Me.CommentsButton, "CommentsButton")
        Me.CommentsButton.Name = "CommentsButton"
        Me.CommentsButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CancelDataReviewButton
        '
        resources.ApplyResources(Me.CancelDataReviewButton, "CancelDataReviewButton")
        Me.CancelDataReviewButton.Name = "CancelDataReviewButton"
        Me.CancelDataReviewButton.UseVisualStyleBackColor = True
        '
        'FormMapView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlDocTree)
        Me.Controls.Add(Me.DataReviewPanel)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FormMapView"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.DataReviewPanel.ResumeLayout(False)
        Me.DataReviewPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents lblResult As Label
    Friend WithEvents Label1 As Label

    Friend WithEvents ctlDocTree As TreeView
    Friend WithEvents btnLast As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents btnClear As SmallIconButton
    Friend WithEvents btnMissing As SmallIconButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents SaveDataReviewButton As Button
    Friend WithEvents DataReviewPanel As Panel
    Friend WithEvents CancelDataReviewButton As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents CommentsButton As Button
End Class
