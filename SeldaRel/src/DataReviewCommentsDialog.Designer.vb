<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataReviewCommentsDialog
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.OKToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CommentsTextBox = New FenraLix.TextBox
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OKToolStripButton, Me.CancelToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(626, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OKToolStripButton
        '
        Me.OKToolStripButton.Image = My.Resources.Resources.ok
        Me.OKToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OKToolStripButton.Name = "OKToolStripButton"
        Me.OKToolStripButton.Size = New System.Drawing.Size(43, 22)
        Me.OKToolStripButton.Text = "&OK"
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.Image = My.Resources.Resources.icon_delete
        Me.CancelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        Me.CancelToolStripButton.Size = New System.Drawing.Size(63, 22)
        Me.CancelToolStripButton.Text = "&Cancel"
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentsTextBox.Location = New System.Drawing.Point(0, 25)
        Me.CommentsTextBox.Multiline = True
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.PrintUnderLine = True
        Me.CommentsTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CommentsTextBox.Size = New System.Drawing.Size(626, 387)
        Me.CommentsTextBox.TabIndex = 1
        '
        'DataReviewCommentsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 412)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "DataReviewCommentsDialog"
        Me.Text = "Data Review Comments"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents OKToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CommentsTextBox As FenraLix.TextBox
End Class
