' A dialog that lists the current user's patients so that one can be picked. UserID must be set
' before the form loads, because Load runs the usp_GetMyPatientList stored procedure with it once
' and caches the returned table. The search box then filters that cached table on every change by
' prefix on PatientAbbrev, without going back to the database. A double-click or OK stores the
' first-column value of the current row in SelectedPatientID and closes with OK, and Cancel closes
' with Cancel. A one-shot timer moves focus to the search box after loading.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class MyPatientsForm
    ''' <summary>
    ''' Stays Nothing if the procedure does not return exactly one table. In that case the grid is
    ''' never bound and OK stays disabled.
    ''' </summary>
    Private _myPatient As DataTable

    Private _UserID As Integer
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal value As Integer)
            _UserID = value
        End Set
    End Property

    Private _SelectedPatientID As Integer
    Public Property SelectedPatientID() As Integer
        Get
            Return _SelectedPatientID
        End Get
        Set(ByVal value As Integer)
            _SelectedPatientID = value
        End Set
    End Property

    Private Sub MyPatientForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Mono lays a ToolStripTextBox out at width 0 unless its box has a minimum width.
        SearchToolStripTextBox.TextBox.MinimumSize = New Size(100, 0)
        Using conn As New SqlConnection(g_ConnectionString)
            Using cmd As New SqlCommand("usp_GetMyPatientList", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New SqlParameter("@UserID", Me.UserID))

                conn.Open()

                Using ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)

                        ' Any other number of result tables is ignored and no list is shown.
                        If (ds.Tables.Count = 1) Then
                            _myPatient = ds.Tables(0)
                            PopulatePatientList()
                        End If
                    End Using
                End Using

                conn.Close()
            End Using
        End Using

        ' The timer starts only after the data has loaded, so the focus change comes later.
        Timer1.Start() 'Start the timer
    End Sub

    Private Sub PopulatePatientList()
        If (_myPatient IsNot Nothing) Then
            Dim Search As String = SearchToolStripTextBox.Text.Trim()

            ' An empty or all-blank search binds the whole table directly instead of a filtered
            ' view.
            If (Search.Length = 0) Then
                DataGridView1.DataSource = _myPatient
            Else
                Dim dv As New DataView(_myPatient)
                ' This is a prefix match, so typing "ab" keeps rows whose PatientAbbrev starts
                ' with "ab". Quotes are doubled so a name like O'Neil does not break the filter
                ' expression. Wildcard and bracket characters are wrapped in brackets so they match literally.
                dv.RowFilter = String.Format("PatientAbbrev Like '{0}%'", Regex.Replace(Search, "[\[\]*%]", "[$0]").Replace("'", "''"))
                DataGridView1.DataSource = dv
            End If
        End If

        ' OK is disabled whenever the current filter leaves no rows, for example a search that
        ' matches no abbreviation.
        OKToolStripButton.Enabled = DataGridView1.Rows.Count > 0

        ' Columns are resized only once the grid has more than one column, that is, after it has
        ' been bound.
        If (DataGridView1.ColumnCount > 1) Then
            DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        SelectPatient()
    End Sub

    Private Sub OKToolStripButton_Click(sender As Object, e As EventArgs) Handles OKToolStripButton.Click
        SelectPatient()
    End Sub

    Private Sub SelectPatient()
        If (DataGridView1.Rows.Count > 0) Then
            Dim selectedIndex As Integer = DataGridView1.CurrentRow.Index

            If (selectedIndex >= 0) Then
                ' The first grid column is read as the patient ID, so the procedure's first result
                ' column must convert to an integer.
                SelectedPatientID = CInt(DataGridView1.Item(0, selectedIndex).Value)
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub CancelToolStripButton_Click(sender As Object, e As EventArgs) Handles CancelToolStripButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SearchToolStripTextBox_TextChanged(sender As Object, e As EventArgs) Handles SearchToolStripTextBox.TextChanged
        ' The list is filtered again on each keystroke from the cached table.
        PopulatePatientList()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Stop the timer so it only runs once
        Timer1.Stop()

        'set focus to search text field
        SearchToolStripTextBox.Focus()
    End Sub
End Class
