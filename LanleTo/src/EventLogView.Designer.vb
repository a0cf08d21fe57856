<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventLogView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EventLogView))
        Me.ctlFilter = New LanleTo.EventLogFilter()
        Me.dgvItems = New System.Windows.Forms.DataGridView()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctlFilter
        '
        resources.ApplyResources(Me.ctlFilter, "ctlFilter")
        Me.ctlFilter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ctlFilter.EndDate = New Date(2011, 7, 13, 0, 0, 0, 0)
        Me.ctlFilter.Name = "ctlFilter"
        Me.ctlFilter.StartDate = New Date(2011, 7, 13, 0, 0, 0, 0)
        '
        'dgvItems
        '
        Me.dgvItems.AllowUserToAddRows = False
        Me.dgvItems.AllowUserToDeleteRows = False
        Me.dgvItems.AllowUserToResizeRows = False
        Me.dgvItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvItems, "dgvItems")
        Me.dgvItems.Name = "dgvItems"
        Me.dgvItems.ReadOnly = True
        '
        'EventLogView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgvItems)
        Me.Controls.Add(Me.ctlFilter)
        Me.Name = "EventLogView"
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlFilter As EventLogFilter
    Friend WithEvents dgvItems As System.Windows.Forms.DataGridView

End Class
