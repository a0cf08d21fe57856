<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPropertyPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPropertyPanel))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ctlProp4 = New PatientExplorer.PropDesc()
        Me.ctlProp3 = New PatientExplorer.PropDesc()
        Me.ctlProp2 = New PatientExplorer.PropDesc()
        Me.ctlProp1 = New PatientExplorer.PropDesc()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.folder48
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ctlProp4
        '
        resources.ApplyResources(Me.ctlProp4, "ctlProp4")
        Me.ctlProp4.Name = "ctlProp4"
        Me.ctlProp4.ShowTitle = True
        Me.ctlProp4.Title1 = "Date modified"
        Me.ctlProp4.Title2 = "Modified by"
        '
        'ctlProp3
        '
        resources.ApplyResources(Me.ctlProp3, "ctlProp3")
        Me.ctlProp3.Name = "ctlProp3"
        Me.ctlProp3.ShowTitle = True
        Me.ctlProp3.Title1 = "Date created"
        Me.ctlProp3.Title2 = "Created by"
        '
        'ctlProp2
        '
        resources.ApplyResources(Me.ctlProp2, "ctlProp2")
        Me.ctlProp2.Name = "ctlProp2"
        Me.ctlProp2.ShowTitle = True
        Me.ctlProp2.Title1 = "Event date"
        Me.ctlProp2.Title2 = "Institution"
        '
        'ctlProp1
        '
        resources.ApplyResources(Me.ctlProp1, "ctlProp1")
        Me.ctlProp1.Name = "ctlProp1"
        Me.ctlProp1.Value1 = "Item Name"
        Me.ctlProp1.Value2 = "Item Type"
        '
        'FormPropertyPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ctlProp4)
        Me.Controls.Add(Me.ctlProp3)
        Me.Controls.Add(Me.ctlProp2)
        Me.Controls.Add(Me.ctlProp1)
        Me.Name = "FormPropertyPanel"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctlProp1 As PatientExplorer.PropDesc
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ctlProp2 As PropDesc
    Friend WithEvents ctlProp3 As PropDesc
    Friend WithEvents ctlProp4 As PropDesc
End Class
