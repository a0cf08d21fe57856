' Builds a patient file-number chooser from the rows returned by the usp_GetLastFileNo stored
' procedure and reports which number the user picked. Open must run first: it fills the approval
' and sales labels, adds a radio button and label pair to Panel1 for each further case type, then
' lines those labels up. The checked-change handlers store the chosen case type in _caseTypeID and
' raise SelectedValueChanged only when SelectedFileNo yields a non-empty number. A dynamic radio
' button is matched to its label through a shared Tag that holds the case type ID.
Imports System.Data.SqlClient

Public Class FileNoPanel
    Public Event SelectedValueChanged As EventHandler

    Private Class FileNoItem
        Public Property CaseTypeID As Integer
        Public Property LastFileNo As Integer
    End Class

    Private _institutionID As Integer
    Private _caseTypeID As Integer
    ''' <summary>
    ''' Vertical position for the next dynamic radio button; Open starts it 20 pixels below
    ''' SalesOnlyRadioButton and adds 20 for each added row.
    ''' </summary>
    Private _y As Integer
    ''' <summary>
    ''' Holds the case type and last number for each non-approval row that Open reads.
    ''' </summary>
    Private _fileNos As New List(Of FileNoItem)
    Private _approvalStudy As Boolean
    Private _sales As Boolean

    Public Property CanAddPatient As Boolean

    ''' <summary>
    ''' Returns an empty string when neither top button is checked, or when Sales is checked but no
    ''' radio button inside Panel1 is.
    ''' </summary>
    Public ReadOnly Property SelectedFileNo As String
        Get
            Dim fileNo As String = String.Empty
            If ApprovalRadioButton.Checked Then
                fileNo = ApprovalFileNoLabel.Text
                Return fileNo
            End If
            If SalesRadioButton.Checked Then
                For Each ctl As Control In Panel1.Controls

                    If TypeOf ctl Is RadioButton Then
                        If CType(ctl, RadioButton).Checked Then
                            If ctl.Name = "SalesOnlyRadioButton" Then
                                fileNo = SalesFileNoLabel.Text
                            Else
                                ' A dynamic button's Tag holds its case type ID, which leads to
                                ' the label carrying the same Tag.
                                fileNo = GetSelectedFileNo(CType(ctl.Tag, Integer))
                            End If
                            Return fileNo
                        End If
                    End If
                Next
            End If
            Return fileNo
        End Get
    End Property

    ''' <summary>
    ''' Scans Panel1 for the first label whose Tag equals the case type ID; it returns an empty
    ''' string if none matches.
    ''' </summary>
    Private Function GetSelectedFileNo(caseTypeID As Integer) As String
        Dim fileNo As String = String.Empty
        For Each ctl In Panel1.Controls
            If TypeOf (ctl) Is Label Then
                Dim lbl As Label = ctl
                If lbl.Tag IsNot Nothing Then
                    If caseTypeID = CInt(lbl.Tag) Then
                        fileNo = lbl.Text
                        Exit For
                    End If
                End If
            End If
        Next
        Return fileNo
    End Function

    Public ReadOnly Property CaseTypeID As Integer
        Get
            Return _caseTypeID
        End Get
    End Property

    Public Sub Open()
        _y = SalesOnlyRadioButton.Top + 20
        _approvalStudy = False
        _sales = False
        Me.CanAddPatient = False

        Me.ApprovalFileNoLabel.Text = String.Empty
        Me.SalesFileNoLabel.Text = String.Empty
        Me.ApprovalRadioButton.Enabled = False
        Me.SalesRadioButton.Enabled = False

        ' The file number is built from the home institution code, while the query below is
        ' filtered by g_HomeInstitutionID.
        Dim institutionId As Integer = CInt(Val(g_UserInfo.HomeInstitutionCode))
        Me.HospitalNameLabel.Text = g_UserInfo.HomeInstitutionName
        Dim cn As New SqlConnection(g_ConnectionString)
        Try
            Dim cmd As New SqlCommand("usp_GetLastFileNo", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@InstitutionID", g_HomeInstitutionID))
            cmd.Parameters.Add(New SqlParameter("@UserID", g_UserID))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()

            Me.SuspendLayout()
            While dr.Read
                ' Case type 1 is the approval study, case type 3 is sales only, and any other case
                ' type becomes a dynamic row in Panel1.
                If dr("CaseTypeID") = 1 Then
                    _approvalStudy = True
                    Me.ApprovalRadioButton.Enabled = True
                    ' For example, institution code "7" and LastFileNo 42 give "007" and "0042",
                    ' so "0070042"; D4 pads but never cuts, so 12345 stays five digits.
                    Dim fileNo As String = String.Format("{0}{1}", institutionId.ToString("D3"), CInt(dr("LastFileNo")).ToString("D4"))
                    Me.ApprovalFileNoLabel.Text = fileNo
                Else
                    If Not Me.SalesRadioButton.Enabled Then
                        Me.SalesRadioButton.Enabled = True
                        _sales = True
                    End If
                    If dr("CaseTypeID") = 3 Then
                        _fileNos.Add(New FileNoItem With {.CaseTypeID = CInt(dr("CaseTypeID")), .LastFileNo = CInt(dr("LastFileNo"))})
                        ' Same layout as the approval number with a leading "S", for example
                        ' "S0070042".
                        Dim fileNo As String = String.Format("S{0}{1}", institutionId.ToString("D3"), CInt(dr("LastFileNo")).ToString("D4"))
                        Me.SalesFileNoLabel.Text = fileNo
                    Else
                        _fileNos.Add(New FileNoItem With {.CaseTypeID = CInt(dr("CaseTypeID")), .LastFileNo = CInt(dr("LastFileNo"))})
                        Dim fileNo As String = String.Format("{0}{1}{2}", dr("FileNoPrefix").ToString.TrimEnd, institutionId.ToString("D3"), CInt(dr("LastFileNo")).ToString("D4"))
                        ' AddAFileNo places the row at the current _y, so _y must be advanced only
                        ' after the call.
                        AddAFileNo(CInt(dr("CaseTypeID")), dr("CaseTypeName"), fileNo)
                        _y += 20
                    End If
                End If

            End While
            dr.Close()
            ' Runs after every row is added, so it can measure the widest radio button and label.
            LayoutStudyItems()
            Me.ResumeLayout(True)
            ' Patients can be added once at least one approval or sales row was returned.
            If (_approvalStudy Or _sales) Then
                Me.CanAddPatient = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

    Private Sub AddAFileNo(caseTypeID As Integer, caseTypeName As String, fileNo As String)
        Dim rb As New RadioButton
        rb.AutoSize = True
        rb.Location = New System.Drawing.Point(SalesOnlyRadioButton.Left, _y)
        rb.Name = String.Format("RadioButton{0}", caseTypeID)
        rb.Size = New System.Drawing.Size(90, 17)
        ' TabIndex is counted from the controls on the form itself, not from Panel1.
        rb.TabIndex = Me.Controls.Count + 1
        rb.TabStop = True
        rb.Text = caseTypeName
        rb.UseVisualStyleBackColor = True
        rb.Tag = caseTypeID
        AddHandler rb.CheckedChanged, AddressOf RadioButton_CheckedChanged
        Panel1.Controls.Add(rb)

        Dim lbl As New Label
        lbl.AutoSize = True
        lbl.Location = New System.Drawing.Point(SalesFileNoLabel.Left, _y + 2)
        lbl.Name = String.Format("FileNoLabel{0}", caseTypeID)
        lbl.Size = New System.Drawing.Size(37, 13)
        lbl.TabIndex = Me.Controls.Count + 1
        lbl.Text = fileNo
        lbl.Tag = caseTypeID
        Panel1.Controls.Add(lbl)
    End Sub

    ''' <summary>
    ''' Puts every label in Panel1 at one left edge, 6 pixels right of the widest radio button,
    ''' pulled back if needed so the widest label keeps a 12 pixel margin. For example, Left 10,
    ''' button width 90, label width 60 and panel width 150 give x = 106; 106 + 60 + 12 = 178
    ''' exceeds 150, so x becomes 78.
    ''' </summary>
    Private Sub LayoutStudyItems()
        Dim w As Integer = 0
        Dim wb As Integer = 0
        For Each ctl As Control In Panel1.Controls
            If TypeOf (ctl) Is RadioButton Then
                Dim rb As RadioButton = ctl
                If rb.Width > wb Then
                    wb = rb.Width
                End If
            ElseIf TypeOf (ctl) Is Label Then
                Dim lbl As Label = ctl
                If lbl.Width > w Then
                    w = lbl.Width
                End If
            End If
        Next
        Dim x As Integer = SalesOnlyRadioButton.Left + wb + 6
        If (x + w + 12) > Panel1.Width Then
            x = Panel1.Width - w - 12
        End If

        For Each ctl In Panel1.Controls
            If TypeOf (ctl) Is Label Then
                CType(ctl, Label).Left = x
                ' After the pull-back a label can overlap a radio button, so it is drawn on top.
                CType(ctl, Label).BringToFront()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles SalesOnlyRadioButton here and each dynamic button through AddHandler; the button
    ''' that becomes unchecked also raises this event, so only the newly checked one is acted on.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SalesOnlyRadioButton.CheckedChanged
        Dim rb As RadioButton = sender
        If rb.Checked Then
            _caseTypeID = rb.Tag
            FireSelectedValueChanged()
        End If
    End Sub

    Private Sub FireSelectedValueChanged()
        If SelectedFileNo.Length > 0 Then
            RaiseEvent SelectedValueChanged(Me, New EventArgs)
        End If
    End Sub

    Private Sub ApprovalRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles ApprovalRadioButton.CheckedChanged
        If ApprovalRadioButton.Checked Then
            Panel1.Visible = False
            ' 1 matches the approval case type ID that Open checks for.
            _caseTypeID = 1
            FireSelectedValueChanged()
        End If
    End Sub

    Private Sub SalesRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SalesRadioButton.CheckedChanged
        If SalesRadioButton.Checked Then
            ' The case type is the one of the radio button checked inside Panel1.
            Panel1.Visible = True
            For Each rb As RadioButton In Panel1.Controls.OfType(Of RadioButton)()
                ' If no button inside Panel1 is checked, _caseTypeID keeps its earlier value and
                ' SelectedFileNo returns an empty string, so no event is raised.
                If rb.Checked Then _caseTypeID = CInt(rb.Tag)
            Next
            FireSelectedValueChanged()
        End If
    End Sub

End Class

''' <summary>
''' Event data that carries a single completion flag, which the caller sets and reads through
''' Comeleted.
''' </summary>
Public Class PTDemographicCompletedEventArgs
    Inherits EventArgs
#Region "Declarations"
    Private _Comeleted As Boolean
#End Region
#Region "Properties"
    Public Property Comeleted() As Boolean
        Get
            Return _Comeleted
        End Get
        Set(Value As Boolean)
            _Comeleted = Value
        End Set
    End Property
#End Region
End Class
