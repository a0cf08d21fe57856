<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QAViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QAViewer))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbtnAllQuestions = New System.Windows.Forms.RadioButton()
        Me.rbtnAnswered = New System.Windows.Forms.RadioButton()
        Me.rbtnNotAnswer = New System.Windows.Forms.RadioButton()
        Me.dgvQA = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvQA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.rbtnAllQuestions)
        Me.Panel1.Controls.Add(Me.rbtnAnswered)
        Me.Panel1.Controls.Add(Me.rbtnNotAnswer)
        Me.Panel1.Name = "Panel1"
        '
        'rbtnAllQuestions
        '
        resources.ApplyResources(Me.rbtnAllQuestions, "rbtnAllQuestions")
        Me.rbtnAllQuestions.Name = "rbtnAllQuestions"
        Me.rbtnAllQuestions.UseVisualStyleBackColor = True
        '
        'rbtnAnswered
        '
        resources.ApplyResources(Me.rbtnAnswered, "rbtnAnswered")
        Me.rbtnAnswered.Name = "rbtnAnswered"
        Me.rbtnAnswered.UseVisualStyleBackColor = True
        '
        'rbtnNotAnswer
        '
        resources.ApplyResources(Me.rbtnNotAnswer, "rbtnNotAnswer")
        Me.rbtnNotAnswer.Checked = True
        Me.rbtnNotAnswer.Name = "rbtnNotAnswer"
        Me.rbtnNotAnswer.TabStop = True
        Me.rbtnNotAnswer.UseVisualStyleBackColor = True
        '
        'dgvQA
        '
        resources.ApplyResources(Me.dgvQA, "dgvQA")
        Me.dgvQA.AllowUserToAddRows = False
        Me.dgvQA.AllowUserToDeleteRows = False
        Me.dgvQA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQA.Name = "dgvQA"
        Me.dgvQA.ReadOnly = True
        '
        'QAViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgvQA)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "QAViewer"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvQA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents rbtnAllQuestions As RadioButton
    Friend WithEvents rbtnAnswered As RadioButton
    Friend WithEvents rbtnNotAnswer As RadioButton
    Friend WithEvents dgvQA As DataGridView
End Class
