' Combines a frequency combo box and a PRN check box into one value exposed through Text, such as
' "Twice daily PRN". Setting Text splits such a string back into the two controls. The _init flag
' silences ValueChanged while that happens. On load the combo is filled from the DrugFrequencies
' lookup, read with g_ConnectionString.
Imports CydaLin

Friend Class FrequencyBox

    Public Event ValueChanged As EventHandler

    Private _init As Boolean

    Public Overrides Property Text() As String
        Get
            If Me.chkPRN.Checked Then
                ' If the combo already reads "PRN" in any case, it is returned alone so the suffix
                ' is not doubled into "PRN PRN".
                If String.Compare(Me.cboFrequency.Text, "PRN", True) = 0 Then
                    Return Me.cboFrequency.Text
                Else
                    Return String.Format("{0} PRN", Me.cboFrequency.Text)
                End If
            Else
                Return Me.cboFrequency.Text
            End If
        End Get
        Set(Value As String)
            ' Changing the controls below can raise their change handlers, and this flag makes
            ' FireEvent skip them so only user edits raise ValueChanged.
            Me._init = True
            Dim Txt As String = ""
            If Not Value Is Nothing Then Txt = Value
            If Txt.Length = 0 Then
                Me.cboFrequency.Text = ""
                Me.chkPRN.Checked = False
            ElseIf String.Compare(Txt, " PRN", True) = 0 Then
                Me.cboFrequency.Text = Txt
                Me.chkPRN.Checked = False
            ElseIf Txt.ToUpper.EndsWith(" PRN") Then
                ' Dropping the last four characters and trimming turns "Twice daily PRN" into
                ' "Twice daily", with the check box ticked.
                Dim Txt2 As String = Txt.Substring(0, Txt.Length - 4).Trim
                Me.cboFrequency.Text = Txt2
                Me.chkPRN.Checked = True
            Else
                Me.cboFrequency.Text = Txt
                Me.chkPRN.Checked = False
            End If
            Me._init = False
        End Set
    End Property

    Private Sub cboFrequency_SelectedIndexChanged(sender As System.Object, e As EventArgs) Handles cboFrequency.SelectedIndexChanged
        Me.FireEvent()
    End Sub

    Private Sub chkPRN_CheckedChanged(sender As System.Object, e As EventArgs) Handles chkPRN.CheckedChanged
        Me.FireEvent()
    End Sub

    Private Sub FireEvent()
        If Me._init Then Exit Sub
        RaiseEvent ValueChanged(Me, New System.EventArgs)
    End Sub

    Private Sub FrequencyBox_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        ' Each lookup line is appended, so the list keeps the order returned and any duplicates in
        ' it.
        For Each Line As String In AutoCompleteResource.GetLookups(AutoCompleteResource.enumAutoCompleteResource.DrugFrequencies, g_ConnectionString)
            Me.cboFrequency.Items.Add(Line)
        Next
    End Sub

End Class
