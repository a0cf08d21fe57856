<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddDrugNameDialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDrugName = New System.Windows.Forms.Label()
        Me.txtDrugName = New System.Windows.Forms.TextBox()
        Me.lblDrugClass = New System.Windows.Forms.Label()
        Me.ctlDrugType = New TAVI.DrugTypeBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblDrugName
        '
        Me.lblDrugName.AutoSize = True
        Me.lblDrugName.Location = New System.Drawing.Point(12, 15)
        Me.lblDrugName.Name = "lblDrugName"
        Me.lblDrugName.Text = "New medication:"
        '
        'txtDrugName
        '
        Me.txtDrugName.Location = New System.Drawing.Point(110, 12)
        Me.txtDrugName.Name = "txtDrugName"
        Me.txtDrugName.ReadOnly = True
        Me.txtDrugName.Size = New System.Drawing.Size(245, 20)
        Me.txtDrugName.TabStop = False
        '
        'lblDrugClass
        '
        Me.lblDrugClass.AutoSize = True
        Me.lblDrugClass.Location = New System.Drawing.Point(12, 45)
        Me.lblDrugClass.Name = "lblDrugClass"
        Me.lblDrugClass.Text = "Drug class:"
        '
        'ctlDrugType
        '
        Me.ctlDrugType.Location = New System.Drawing.Point(110, 40)
        Me.ctlDrugType.Name = "ctlDrugType"
        Me.ctlDrugType.Size = New System.Drawing.Size(245, 24)
        Me.ctlDrugType.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(207, 78)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(71, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(284, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'AddDrugNameDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 113)
        Me.Controls.Add(Me.lblDrugName)
        Me.Controls.Add(Me.txtDrugName)
        Me.Controls.Add(Me.lblDrugClass)
        Me.Controls.Add(Me.ctlDrugType)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddDrugNameDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Medication Name"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblDrugName As System.Windows.Forms.Label
    Friend WithEvents txtDrugName As System.Windows.Forms.TextBox
    Friend WithEvents lblDrugClass As System.Windows.Forms.Label
    Friend WithEvents ctlDrugType As TAVI.DrugTypeBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
