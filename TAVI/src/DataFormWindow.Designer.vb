<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DataFormWindow
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        ' 
        ' DataFormWindow
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Name = "DataFormWindow"
        Me.Text = "Transcatheter Heart Valve Program"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CollapsibleSplitter1 As FenraLix.CollapsibleSplitter
    Friend WithEvents QuestionAndAnswerPanel As QuestionAndAnswer.QAPanel
    Friend WithEvents _dataForm As TAVI.DataForm
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSubmit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFitWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFitHeight As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnZoomNormal As System.Windows.Forms.ToolStripButton
    Friend WithEvents txbtnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFormData As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnDocs As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtnAttachDoc As ToolStripButton
    Friend WithEvents tsbtnSign As ToolStripButton
    Friend WithEvents ctlFormMapView As SeldaRel.FormMapView
    Friend WithEvents MapViewSplitter As FenraLix.CollapsibleSplitter
    Friend WithEvents tsbtnQA As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator

End Class
