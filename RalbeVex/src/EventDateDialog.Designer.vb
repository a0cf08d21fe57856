<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventDateDialog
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
        Me.lblLogTime = New System.Windows.Forms.Label()
        Me.rbtAnyTime = New System.Windows.Forms.RadioButton()
        Me.rbtToday = New System.Windows.Forms.RadioButton()
        Me.rbtThisWeek = New System.Windows.Forms.RadioButton()
        Me.rbtThisMonth = New System.Windows.Forms.RadioButton()
        Me.rbtThisYear = New System.Windows.Forms.RadioButton()
        Me.rbtCustom = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(92, 263)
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
        'lblLogTime
        '
        Me.lblLogTime.AutoSize = True
        Me.lblLogTime.Location = New System.Drawing.Point(12, 9)
        Me.lblLogTime.Name = "lblLogTime"
        Me.lblLogTime.Size = New System.Drawing.Size(77, 13)
        Me.lblLogTime.TabIndex = 1
        Me.lblLogTime.Text = "Event Logged:"
        '
        'rbtAnyTime
        '
        Me.rbtAnyTime.AutoSize = True
        Me.rbtAnyTime.Checked = True
        Me.rbtAnyTime.Location = New System.Drawing.Point(31, 31)
        Me.rbtAnyTime.Name = "rbtAnyTime"
        Me.rbtAnyTime.Size = New System.Drawing.Size(65, 17)
        Me.rbtAnyTime.TabIndex = 2
        Me.rbtAnyTime.TabStop = True
        Me.rbtAnyTime.Text = "Any time"
        Me.rbtAnyTime.UseVisualStyleBackColor = True
        '
        'rbtToday
        '
        Me.rbtToday.AutoSize = True
        Me.rbtToday.Location = New System.Drawing.Point(31, 54)
        Me.rbtToday.Name = "rbtToday"
        Me.rbtToday.Size = New System.Drawing.Size(55, 17)
        Me.rbtToday.TabIndex = 2
        Me.rbtToday.Text = "Today"
        Me.rbtToday.UseVisualStyleBackColor = True
        '
        'rbtThisWeek
        '
        Me.rbtThisWeek.AutoSize = True
        Me.rbtThisWeek.Location = New System.Drawing.Point(31, 77)
        Me.rbtThisWeek.Name = "rbtThisWeek"
        Me.rbtThisWeek.Size = New System.Drawing.Size(74, 17)
        Me.rbtThisWeek.TabIndex = 2
        Me.rbtThisWeek.Text = "This week"
        Me.rbtThisWeek.UseVisualStyleBackColor = True
        '
        'rbtThisMonth
        '
        Me.rbtThisMonth.AutoSize = True
        Me.rbtThisMonth.Location = New System.Drawing.Point(31, 100)
        Me.rbtThisMonth.Name = "rbtThisMonth"
        Me.rbtThisMonth.Size = New System.Drawing.Size(77, 17)
        Me.rbtThisMonth.TabIndex = 2
        Me.rbtThisMonth.Text = "This month"
        Me.rbtThisMonth.UseVisualStyleBackColor = True
        '
        'rbtThisYear
        '
        Me.rbtThisYear.AutoSize = True
        Me.rbtThisYear.Location = New System.Drawing.Point(31, 123)
        Me.rbtThisYear.Name = "rbtThisYear"
        Me.rbtThisYear.Size = New System.Drawing.Size(68, 17)
        Me.rbtThisYear.TabIndex = 2
        Me.rbtThisYear.Text = "This year"
        Me.rbtThisYear.UseVisualStyleBackColor = True
        '
        'rbtCustom
        '
        Me.rbtCustom.AutoSize = True
        Me.rbtCustom.Location = New System.Drawing.Point(31, 146)
        Me.rbtCustom.Name = "rbtCustom"
        Me.rbtCustom.Size = New System.Drawing.Size(60, 17)
        Me.rbtCustom.TabIndex = 2
        Me.rbtCustom.Text = "Custom"
        Me.rbtCustom.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.lblTo)
        Me.GroupBox1.Controls.Add(Me.dtpStartDate)
        Me.GroupBox1.Controls.Add(Me.lblFrom)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(49, 169)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(182, 72)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Custom Range"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(51, 44)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(111, 20)
        Me.dtpEndDate.TabIndex = 2
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(12, 48)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 1
        Me.lblTo.Text = "To:"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(51, 18)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(111, 20)
        Me.dtpStartDate.TabIndex = 2
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(12, 22)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 1
        Me.lblFrom.Text = "From:"
        '
        'EventDateDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(250, 304)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rbtCustom)
        Me.Controls.Add(Me.rbtThisYear)
        Me.Controls.Add(Me.rbtThisMonth)
        Me.Controls.Add(Me.rbtThisWeek)
        Me.Controls.Add(Me.rbtToday)
        Me.Controls.Add(Me.rbtAnyTime)
        Me.Controls.Add(Me.lblLogTime)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EventDateDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Event Date Range Selector"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblLogTime As System.Windows.Forms.Label
    Friend WithEvents rbtAnyTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbtToday As System.Windows.Forms.RadioButton
    Friend WithEvents rbtThisWeek As System.Windows.Forms.RadioButton
    Friend WithEvents rbtThisMonth As System.Windows.Forms.RadioButton
    Friend WithEvents rbtThisYear As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCustom As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrom As System.Windows.Forms.Label
End Class
