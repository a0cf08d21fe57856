<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBase
    Inherits System.Windows.Forms.FlowLayoutPanel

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmrFlick = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tmrFlick
        '
        Me.tmrFlick.Interval = 20
        '
        'FormBase
        '
        Me.Name = "FormBase"
        Me.Size = New System.Drawing.Size(863, 2083)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmrFlick As System.Windows.Forms.Timer
End Class
