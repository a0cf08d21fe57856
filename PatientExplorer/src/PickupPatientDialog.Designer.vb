<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PickupPatientDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PickupPatientDialog))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tbtnOK = New System.Windows.Forms.ToolStripButton()
        Me.tbtnCancel = New System.Windows.Forms.ToolStripButton()
        Me.SearchPatientResultDataSet = New System.Data.DataSet()
        Me.PTDemographicsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PTDemographicsDataGridView = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SearchPatientResultDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTDemographicsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTDemographicsDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbtnOK, Me.tbtnCancel})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tbtnOK
        '
        resources.ApplyResources(Me.tbtnOK, "tbtnOK")
        Me.tbtnOK.Name = "tbtnOK"
        '
        'tbtnCancel
        '
        resources.ApplyResources(Me.tbtnCancel, "tbtnCancel")
        Me.tbtnCancel.Name = "tbtnCancel"
        '
        'SearchPatientResultDataSet
        '
        Me.SearchPatientResultDataSet.DataSetName = "SearchPatientResultDataSet"
        '
        'PTDemographicsDataGridView
        '
        Me.PTDemographicsDataGridView.AllowUserToAddRows = False
        Me.PTDemographicsDataGridView.AllowUserToDeleteRows = False
        Me.PTDemographicsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.PTDemographicsDataGridView, "PTDemographicsDataGridView")
        Me.PTDemographicsDataGridView.Name = "PTDemographicsDataGridView"
        Me.PTDemographicsDataGridView.ReadOnly = True
        '
        'PickupPatientDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PTDemographicsDataGridView)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "PickupPatientDialog"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.SearchPatientResultDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTDemographicsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTDemographicsDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tbtnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents SearchPatientResultDataSet As System.Data.DataSet
    Friend WithEvents PTDemographicsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents PTDemographicsDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
