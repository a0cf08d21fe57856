<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OptionBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnPopup = New FenraLix.DropDownButton()
        Me.SuspendLayout()
        '
        'btnPopup
        '
        Me.btnPopup.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.btnPopup.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlText
        Me.btnPopup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPopup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.CadetBlue
        Me.btnPopup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(133, Byte), Integer))
        Me.btnPopup.Location = New System.Drawing.Point(132, 0)
        Me.btnPopup.Name = "btnPopup"
        Me.btnPopup.Size = New System.Drawing.Size(16, 16)
        Me.btnPopup.TabIndex = 0
        Me.btnPopup.UseVisualStyleBackColor = False
        '
        'OptionBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btnPopup)
        Me.Name = "OptionBox"
        Me.Size = New System.Drawing.Size(236, 24)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPopup As DropDownButton
End Class
