<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericBox
  Inherits System.Windows.Forms.TextBox

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'Clean up any resources being used.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
  End Sub
End Class
