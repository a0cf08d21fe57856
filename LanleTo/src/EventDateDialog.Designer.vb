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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EventDateDialog))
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
        'lblLogTime
        '
        resources.ApplyResources(Me.lblLogTime, "lblLogTime")
        Me.lblLogTime.Name = "lblLogTime"
        '
        'rbtAnyTime
        '
        resources.ApplyResources(Me.rbtAnyTime, "rbtAnyTime")
        Me.rbtAnyTime.Checked = True
        Me.rbtAnyTime.Name = "rbtAnyTime"
        Me.rbtAnyTime.TabStop = True
        Me.rbtAnyTime.UseVisualStyleBackColor = True
        '
        'rbtToday
        '
        resources.ApplyResources(Me.rbtToday, "rbtToday")
        Me.rbtToday.Name = "rbtToday"
        Me.rbtToday.UseVisualStyleBackColor = True
        '
        'rbtThisWeek
        '
        resources.ApplyResources(Me.rbtThisWeek, "rbtThisWeek")
        Me.rbtThisWeek.Name = "rbtThisWeek"
        Me.rbtThisWeek.UseVisualStyleBackColor = True
        '
        'rbtThisMonth
        '
        resources.ApplyResources(Me.rbtThisMonth, "rbtThisMonth")
        Me.rbtThisMonth.Name = "rbtThisMonth"
        Me.rbtThisMonth.UseVisualStyleBackColor = True
        '
        'rbtThisYear
        '
        resources.ApplyResources(Me.rbtThisYear, "rbtThisYear")
        Me.rbtThisYear.Name = "rbtThisYear"
        Me.rbtThisYear.UseVisualStyleBackColor = True
        '
        'rbtCustom
        '
        resources.ApplyResources(Me.rbtCustom, "rbtCustom")
        Me.rbtCustom.Name = "rbtCustom"
        Me.rbtCustom.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.dtpEndDate)
        Me.GroupBox1.Controls.Add(Me.lblTo)
        Me.GroupBox1.Controls.Add(Me.dtpStartDate)
        Me.GroupBox1.Controls.Add(Me.lblFrom)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'dtpEndDate
        '
        resources.ApplyResources(Me.dtpEndDate, "dtpEndDate")
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Name = "dtpEndDate"
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        '
        'dtpStartDate
        '
        resources.ApplyResources(Me.dtpStartDate, "dtpStartDate")
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Name = "dtpStartDate"
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        '
        'EventDateDialog
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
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
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblLogTime As Label
    Friend WithEvents rbtAnyTime As RadioButton
    Friend WithEvents rbtToday As RadioButton
    Friend WithEvents rbtThisWeek As RadioButton
    Friend WithEvents rbtThisMonth As RadioButton
    Friend WithEvents rbtThisYear As RadioButton
    Friend WithEvents rbtCustom As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dtpEndDate As DateTimePicker
    Friend WithEvents lblTo As Label
    Friend WithEvents dtpStartDate As DateTimePicker
    Friend WithEvents lblFrom As Label
End Class
