''' <summary>
''' A popup picker window that hosts a single-choice control, sizes itself around that control and
''' hides as soon as a choice is made. Callers set the public properties before the form loads. Load
''' copies them into the control, and SelectedValue is read back once the form hides.
''' </summary>
Public Class SingleChoiceForm

	Public Property KeyToHidePicker As Keys
	Public Property SelectedValue As String
	Public Property MinimumWidth As Integer
	Public Property AllowsOther As Boolean
	Public Property OtherTextBoxWidth As Integer = 96
	Public Property ChoiceItems As ChoiceItemCollection

	Private Sub FrmSingleChoice_Load(sender As Object, e As EventArgs) Handles Me.Load
		' KeyPreview lets the form's KeyUp see keys while the inner control has focus, which
		' KeyToHidePicker relies on.
		Me.KeyPreview = True
		ctlSingleChoice.BackColor = Me.BackColor
		ctlSingleChoice.LayoutDirection = FenraLix.SingleChoice.LayoutDicections.Vertical
		ctlSingleChoice.Spacing = 6
		ctlSingleChoice.AllowsOther = AllowsOther
		ctlSingleChoice.OtherTextboxWidth = OtherTextBoxWidth
		ctlSingleChoice.ChoiceItems = ChoiceItems
		ctlSingleChoice.AutoSize = True
		' Value is assigned after the choice items and options are in place.
		ctlSingleChoice.Value = SelectedValue
	End Sub

	Private Sub ctlSingleChoice_Resize(sender As Object, e As EventArgs) Handles ctlSingleChoice.Resize
		ResetFormSize()
	End Sub

	Private Sub ResetFormSize()
		Dim newSize As Drawing.Size = ctlSingleChoice.Size
		' Six pixels of padding are added. For example, a 120 by 80 control with MinimumWidth 150
		' gives a 150 by 86 form.
		newSize.Width += 6
		newSize.Height += 6
		If newSize.Width < MinimumWidth Then newSize.Width = MinimumWidth
		If Me.Size.Width <> newSize.Width Or Me.Size.Height <> newSize.Height Then Me.Size = newSize
	End Sub

	Private Sub SingleChoiceForm_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
		' Losing activation also captures the current value, but the form is not hidden.
		SelectedValue = ctlSingleChoice.Value
	End Sub

	Private Sub SingleChoiceForm_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
		If e.KeyCode = KeyToHidePicker Then
			SelectedValue = ctlSingleChoice.Value
			Hide()
		End If
	End Sub

	Private Sub ctlSingleChoice_ValueChanged(sender As Object, e As EventArgs) Handles ctlSingleChoice.ValueChanged
		SelectedValue = ctlSingleChoice.Value
		Hide()
	End Sub

	Private Sub SingleChoiceForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
		' One pixel is subtracted so that the right and bottom edges of the gray border fall
		' inside the client area.
		Dim r As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
		e.Graphics.DrawRectangle(Pens.Gray, r)
	End Sub
End Class
