<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReopenCaseDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReopenCaseDialog))
        Dim lblReopenDate As System.Windows.Forms.Label
        Dim lblReopenBy As System.Windows.Forms.Label
        Dim lblComments As System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ReopenDateLabel = New System.Windows.Forms.Label()
        Me.ReopenByLabel = New System.Windows.Forms.Label()
        Me.CommentsTextBox = New System.Windows.Forms.TextBox()
        lblReopenDate = New System.Windows.Forms.Label()
        lblReopenBy = New System.Windows.Forms.Label()
        lblComments = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblReopenDate
        '
        resources.ApplyResources(lblReopenDate, "lblReopenDate")
        lblReopenDate.Name = "lblReopenDate"
        '
        'lblReopenBy
        '
        resources.ApplyResources(lblReopenBy, "lblReopenBy")
        lblReopenBy.Name = "lblReopenBy"
        '
        'lblComments
        '
        resources.ApplyResources(lblComments, "lblComments")
        lblComments.Name = "lblComments"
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
        'ReopenDateLabel
        '
        resources.ApplyResources(Me.ReopenDateLabel, "ReopenDateLabel")
        Me.ReopenDateLabel.Name = "ReopenDateLabel"
        '
        'ReopenByLabel
        '
        resources.ApplyResources(Me.ReopenByLabel, "ReopenByLabel")
        Me.ReopenByLabel.Name = "ReopenByLabel"
        '
        'CommentsTextBox
        '
        resources.ApplyResources(Me.CommentsTextBox, "CommentsTextBox")
        Me.CommentsTextBox.Name = "CommentsTextBox"
        '
        'ReopenCaseDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(lblReopenDate)
        Me.Controls.Add(Me.ReopenDateLabel)
        Me.Controls.Add(lblReopenBy)
        Me.Controls.Add(Me.ReopenByLabel)
        Me.Controls.Add(lblComments)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReopenCaseDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ReopenDateLabel As System.Windows.Forms.Label
    Friend WithEvents ReopenByLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsTextBox As System.Windows.Forms.TextBox
End Class
