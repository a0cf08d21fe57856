''' <summary>
''' A modal picker that shows the caller's DataTable of patients in a grid and hands back the chosen
''' patient ID. The caller sets DataSource before the form loads, and Load builds five columns and
''' binds the grid. Each selection change copies the current row's PatientID into SelectedPatientID.
''' The OK button, a double-click on a data row, or Enter with a positive ID closes the form with
''' DialogResult.OK, and the caller then reads SelectedPatientID. _ignoreKey keeps the grid's own
''' row move on Enter from changing the ID about to be returned.
''' </summary>
Friend Class PickupPatientDialog

    ''' <summary>
    ''' True while an Enter keypress is being handled, so SelectionChanged leaves SelectedPatientID
    ''' alone; it is reset only when the Enter is rejected.
    ''' </summary>
    Private _ignoreKey As Boolean
#Region "Public Members"

    ''' <summary>
    ''' Read only in Load, so it must be assigned before the dialog is shown; its rows need a
    ''' PatientID value that converts to Integer.
    ''' </summary>
    Public Property DataSource As DataTable

    ''' <summary>
    ''' Stays 0 until a selection change sets it, and KeyDown treats 0 or less as no choice.
    ''' </summary>
    Public Property SelectedPatientID As Integer

#End Region


    Private Sub PickupPatientDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.SuspendLayout()

        'PTDemographicsBindingSource
        '
        CType(Me.PTDemographicsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PTDemographicsBindingSource.DataSource = Me.DataSource
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()

        Me.DataGridViewTextBoxColumn1.DataPropertyName = "PatientId"
        Me.DataGridViewTextBoxColumn1.HeaderText = "PatientId"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "PatientName"
        Me.DataGridViewTextBoxColumn2.HeaderText = "PatientName"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Sex"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Sex"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "BirthDate"
        Me.DataGridViewTextBoxColumn4.HeaderText = "BirthDate"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "Identifier"
        Me.DataGridViewTextBoxColumn12.HeaderText = "Identifier"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"

        '
        'PTDemographicsDataGridView
        '
        Me.PTDemographicsDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn12})
        CType(Me.PTDemographicsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        ' Bound after EndInit: Mono leaves the cells blank when the grid binds during the init.
        Me.PTDemographicsDataGridView.DataSource = Me.PTDemographicsBindingSource

        Me.ResumeLayout()

        Me.PTDemographicsDataGridView.Visible = True
        ' Runs after binding and ResumeLayout so the widths fit the cell text that is actually
        ' loaded.
        Me.PTDemographicsDataGridView.AutoResizeColumns()

    End Sub
    Private Sub tbtnCancel_Click(sender As Object, e As EventArgs) Handles tbtnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tbtnOK_Click(sender As Object, e As EventArgs) Handles tbtnOK.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub PTDemographicsDataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles PTDemographicsDataGridView.CellDoubleClick
        ' RowIndex is -1 for the header row, so double-clicking a header does not close the
        ' dialog; the first click has already selected the row, so SelectedPatientID is current.
        If e.RowIndex >= 0 Then
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub PTDemographicsDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PTDemographicsDataGridView.KeyDown

        ' The grid's default Enter handling moves to the next row and raises SelectionChanged, so
        ' the flag is set before anything else; for example, with PatientID 42 selected, Enter
        ' returns 42 rather than the next row's ID.
        If e.KeyCode = Keys.Enter Then
            Me._ignoreKey = True
            Dim selectedid As Integer = Me.SelectedPatientID

            If selectedid > 0 Then

                DialogResult = DialogResult.OK
                Me.Close()

            Else

                ' Cleared so later selection changes update SelectedPatientID again.
                Me._ignoreKey = False

            End If

        End If

    End Sub

    Private Sub SearchPatientsDataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles PTDemographicsDataGridView.SelectionChanged

        If Not Me._ignoreKey AndAlso Me.PTDemographicsDataGridView.CurrentRow IsNot Nothing Then

            ' DataBoundItem is a DataRowView because the binding source wraps a DataTable.
            Dim currentRow = CType(Me.PTDemographicsDataGridView.CurrentRow.DataBoundItem, DataRowView)
            Me.SelectedPatientID = CType(currentRow.Row("PatientID"), Integer)

        End If
    End Sub
End Class
