<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangePickerDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ByDate = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbtnSpecifyDate = New System.Windows.Forms.RadioButton()
        Me.rbtnLastYear = New System.Windows.Forms.RadioButton()
        Me.rbtnThisYear = New System.Windows.Forms.RadioButton()
        Me.rbtnLastMonth = New System.Windows.Forms.RadioButton()
        Me.rbtnThisMonth = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ByDate.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(239, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(3, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(76, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.ByDate)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(376, 254)
        Me.TabControl1.TabIndex = 2
        '
        'ByDate
        '
        Me.ByDate.Controls.Add(Me.GroupBox1)
        Me.ByDate.Controls.Add(Me.rbtnSpecifyDate)
        Me.ByDate.Controls.Add(Me.rbtnLastYear)
        Me.ByDate.Controls.Add(Me.rbtnThisYear)
        Me.ByDate.Controls.Add(Me.rbtnLastMonth)
        Me.ByDate.Controls.Add(Me.rbtnThisMonth)
        Me.ByDate.Location = New System.Drawing.Point(4, 22)
        Me.ByDate.Name = "ByDate"
        Me.ByDate.Padding = New System.Windows.Forms.Padding(3)
        Me.ByDate.Size = New System.Drawing.Size(368, 228)
        Me.ByDate.TabIndex = 0
        Me.ByDate.Text = "Date"
        Me.ByDate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpEnd)
        Me.GroupBox1.Controls.Add(Me.dtpStart)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(32, 132)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(187, 79)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Custom"
        '
        'dtpEnd
        '
        Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEnd.Location = New System.Drawing.Point(58, 48)
        Me.dtpEnd.Name = "dtpEnd"
        Me.dtpEnd.Size = New System.Drawing.Size(112, 20)
        Me.dtpEnd.TabIndex = 1
        '
        'dtpStart
        '
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStart.Location = New System.Drawing.Point(58, 22)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(112, 20)
        Me.dtpStart.TabIndex = 1
        Me.dtpStart.Value = New Date(2010, 1, 1, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "To:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From:"
        '
        'rbtnSpecifyDate
        '
        Me.rbtnSpecifyDate.AutoSize = True
        Me.rbtnSpecifyDate.Location = New System.Drawing.Point(16, 108)
        Me.rbtnSpecifyDate.Name = "rbtnSpecifyDate"
        Me.rbtnSpecifyDate.Size = New System.Drawing.Size(63, 17)
        Me.rbtnSpecifyDate.TabIndex = 0
        Me.rbtnSpecifyDate.Text = "Specify:"
        Me.rbtnSpecifyDate.UseVisualStyleBackColor = True
        '
        'rbtnLastYear
        '
        Me.rbtnLastYear.AutoSize = True
        Me.rbtnLastYear.Location = New System.Drawing.Point(16, 85)
        Me.rbtnLastYear.Name = "rbtnLastYear"
        Me.rbtnLastYear.Size = New System.Drawing.Size(68, 17)
        Me.rbtnLastYear.TabIndex = 0
        Me.rbtnLastYear.Text = "Last year"
        Me.rbtnLastYear.UseVisualStyleBackColor = True
        '
        'rbtnThisYear
        '
        Me.rbtnThisYear.AutoSize = True
        Me.rbtnThisYear.Location = New System.Drawing.Point(16, 62)
        Me.rbtnThisYear.Name = "rbtnThisYear"
        Me.rbtnThisYear.Size = New System.Drawing.Size(68, 17)
        Me.rbtnThisYear.TabIndex = 0
        Me.rbtnThisYear.Text = "This year"
        Me.rbtnThisYear.UseVisualStyleBackColor = True
        '
        'rbtnLastMonth
        '
        Me.rbtnLastMonth.AutoSize = True
        Me.rbtnLastMonth.Location = New System.Drawing.Point(16, 39)
        Me.rbtnLastMonth.Name = "rbtnLastMonth"
        Me.rbtnLastMonth.Size = New System.Drawing.Size(77, 17)
        Me.rbtnLastMonth.TabIndex = 0
        Me.rbtnLastMonth.Text = "Last month"
        Me.rbtnLastMonth.UseVisualStyleBackColor = True
        '
        'rbtnThisMonth
        '
        Me.rbtnThisMonth.AutoSize = True
        Me.rbtnThisMonth.Checked = True
        Me.rbtnThisMonth.Location = New System.Drawing.Point(16, 16)
        Me.rbtnThisMonth.Name = "rbtnThisMonth"
        Me.rbtnThisMonth.Size = New System.Drawing.Size(77, 17)
        Me.rbtnThisMonth.TabIndex = 0
        Me.rbtnThisMonth.TabStop = True
        Me.rbtnThisMonth.Text = "This month"
        Me.rbtnThisMonth.UseVisualStyleBackColor = True
        '
        'DateRangePickerDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(397, 315)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DateRangePickerDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Date Range Picker"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ByDate.ResumeLayout(False)
        Me.ByDate.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents ByDate As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dtpEnd As DateTimePicker
    Friend WithEvents dtpStart As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents rbtnSpecifyDate As RadioButton
    Friend WithEvents rbtnLastYear As RadioButton
    Friend WithEvents rbtnThisYear As RadioButton
    Friend WithEvents rbtnLastMonth As RadioButton
    Friend WithEvents rbtnThisMonth As RadioButton
End Class
