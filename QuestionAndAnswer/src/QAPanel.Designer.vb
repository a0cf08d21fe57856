<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QAPanel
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnNewQuestion = New System.Windows.Forms.Button()
        Me.flpQuestions = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Controls.Add(Me.btnNewQuestion)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(320, 27)
        Me.Panel1.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 6)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Questions && Answers"
        '
        'btnNewQuestion
        '
        Me.btnNewQuestion.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNewQuestion.Name = "btnNewQuestion"
        Me.btnNewQuestion.Size = New System.Drawing.Size(100, 27)
        Me.btnNewQuestion.TabIndex = 1
        Me.btnNewQuestion.Text = "New question..."
        Me.btnNewQuestion.UseVisualStyleBackColor = True
        '
        'flpQuestions
        '
        Me.flpQuestions.AutoScroll = True
        Me.flpQuestions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpQuestions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpQuestions.Name = "flpQuestions"
        Me.flpQuestions.TabIndex = 1
        Me.flpQuestions.WrapContents = False
        '
        'QAPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.flpQuestions)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "QAPanel"
        Me.Size = New System.Drawing.Size(320, 400)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents btnNewQuestion As Button
    Friend WithEvents flpQuestions As FlowLayoutPanel
End Class
