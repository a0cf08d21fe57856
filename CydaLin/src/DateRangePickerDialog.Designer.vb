<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateRangePickerDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ByDate = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker
        Me.dtpStart = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbtnSpecifyDate = New System.Windows.Forms.RadioButton
        Me.rbtnLastMonth = New System.Windows.Forms.RadioButton
        Me.rbtnThisMonth = New System.Windows.Forms.RadioButton
        Me.rbtnLastWeek = New System.Windows.Forms.RadioButton
        Me.rbtnThisWeek = New System.Windows.Forms.RadioButton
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(111, 281)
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
        Me.TabControl1.Size = New System.Drawing.Size(245, 254)
        Me.TabControl1.TabIndex = 1
        '
        'ByDate
        '
        Me.ByDate.Controls.Add(Me.GroupBox1)
        Me.ByDate.Controls.Add(Me.rbtnSpecifyDate)
        Me.ByDate.Controls.Add(Me.rbtnLastMonth)
        Me.ByDate.Controls.Add(Me.rbtnThisMonth)
        Me.ByDate.Controls.Add(Me.rbtnLastWeek)
        Me.ByDate.Controls.Add(Me.rbtnThisWeek)
        Me.ByDate.Location = New System.Drawing.Point(4, 22)
        Me.ByDate.Name = "ByDate"
        Me.ByDate.Padding = New System.Windows.Forms.Padding(3)
        Me.ByDate.Size = New System.Drawing.Size(237, 228)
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
        'rbtnLastMonth
        '
        Me.rbtnLastMonth.AutoSize = True
        Me.rbtnLastMonth.Location = New System.Drawing.Point(16, 85)
        Me.rbtnLastMonth.Name = "rbtnLastMonth"
        Me.rbtnLastMonth.Size = New System.Drawing.Size(77, 17)
        Me.rbtnLastMonth.TabIndex = 0
        Me.rbtnLastMonth.Text = "Last month"
        Me.rbtnLastMonth.UseVisualStyleBackColor = True
        '
        'rbtnThisMonth
        '
        Me.rbtnThisMonth.AutoSize = True
        Me.rbtnThisMonth.Location = New System.Drawing.Point(16, 62)
        Me.rbtnThisMonth.Name = "rbtnThisMonth"
        Me.rbtnThisMonth.Size = New System.Drawing.Size(77, 17)
        Me.rbtnThisMonth.TabIndex = 0
        Me.rbtnThisMonth.Text = "This month"
        Me.rbtnThisMonth.UseVisualStyleBackColor = True
        '
        'rbtnLastWeek
        '
        Me.rbtnLastWeek.AutoSize = True
        Me.rbtnLastWeek.Location = New System.Drawing.Point(16, 39)
        Me.rbtnLastWeek.Name = "rbtnLastWeek"
        Me.rbtnLastWeek.Size = New System.Drawing.Size(74, 17)
        Me.rbtnLastWeek.TabIndex = 0
        Me.rbtnLastWeek.Text = "Last week"
        Me.rbtnLastWeek.UseVisualStyleBackColor = True
        '
        'rbtnThisWeek
        '
        Me.rbtnThisWeek.AutoSize = True
        Me.rbtnThisWeek.Checked = True
        Me.rbtnThisWeek.Location = New System.Drawing.Point(16, 16)
        Me.rbtnThisWeek.Name = "rbtnThisWeek"
        Me.rbtnThisWeek.Size = New System.Drawing.Size(74, 17)
        Me.rbtnThisWeek.TabIndex = 0
        Me.rbtnThisWeek.TabStop = True
        Me.rbtnThisWeek.Text = "This week"
        Me.rbtnThisWeek.UseVisualStyleBackColor = True
        '
        'DateRangePickerDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(269, 322)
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
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ByDate As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbtnSpecifyDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnLastMonth As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnThisMonth As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnLastWeek As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnThisWeek As System.Windows.Forms.RadioButton
End Class
