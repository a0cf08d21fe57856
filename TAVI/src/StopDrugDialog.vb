''' <summary>
''' Modal dialog for recording that a drug was stopped. The caller sets the drug details through
''' properties before showing it, and the Load handler copies them into the controls. On OK,
''' validation requires a stop reason and a stop date. Only then are the edited values copied back
''' into the properties, with the result set to OK. Cancel closes with a Cancel result and leaves
''' the properties as the caller set them.
''' </summary>
Public Class StopDrugDialog
    Private _Dosage As String
    Public Property Dosage() As String
        Get
            Return _Dosage
        End Get
        Set(ByVal value As String)
            _Dosage = value
        End Set
    End Property

    Private _DrugName As String = ""
    Public Property DrugName() As String
        Get
            Return _DrugName
        End Get
        Set(ByVal value As String)
            _DrugName = value
            ' Writes to the text box as soon as the property is set, so the name shows even before
            ' Load runs.
            txtDrugName.Text = value
        End Set
    End Property

    Private _Frequency As String = ""
    Public Property Frequency() As String
        Get
            Return _Frequency
        End Get
        Set(ByVal value As String)
            _Frequency = value
        End Set
    End Property
    Public Property DruaNameReadOnly() As Boolean
        Get
            Return txtDrugName.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txtDrugName.ReadOnly = value
        End Set
    End Property

    Private _Route As String = ""
    Public Property Route() As String
        Get
            Return _Route
        End Get
        Set(ByVal value As String)
            _Route = value
        End Set
    End Property
    Private _Units As String = ""
    Public Property Units() As String
        Get
            Return _Units
        End Get
        Set(ByVal value As String)
            _Units = value
        End Set
    End Property

    Private _StartDate As String = ""
    Public Property StartDate() As String
        Get
            Return _StartDate
        End Get
        Set(ByVal value As String)
            _StartDate = value
        End Set
    End Property

    Private _StopDate As String = ""
    Public Property StopDate() As String
        Get
            Return _StopDate
        End Get
        Set(ByVal value As String)
            _StopDate = value
        End Set
    End Property

    Private _ReasonForStop As String = ""
    Public Property ReasonForStop() As String
        Get
            Return _ReasonForStop
        End Get
        Set(ByVal value As String)
            _ReasonForStop = value
        End Set
    End Property

    ''' <summary>
    ''' Closes only when validation passes; on failure the dialog stays open with the error markers
    ''' showing.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If ValidateForm() Then
            Me.ReasonForStop = ctlStopReason.Value
            ' Assigns the field rather than the property, so the text box is not written again.
            Me._DrugName = txtDrugName.Text
            Me.StartDate = ctlStartDate.Text
            Me.StopDate = ctlStopDate.Text
            ' Dosage comes back as the whole combined text built in Load, not the original amount:
            ' Dosage "5", Units "mg", Frequency "BID" returns as "5mg BID" if left unedited.
            Me.Dosage = txtDosage.Text.Trim
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub StopDrugDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Joins the amount and units with no space, then the frequency after a space: "5", "mg",
        ' "BID" shows as "5mg BID".
        txtDosage.Text = String.Format("{0}{1} {2}", Me.Dosage, Me.Units, Me.Frequency)
        Me.txtDrugName.Text = Me.DrugName
        Me.ctlStartDate.Text = Me.StartDate
        Me.ctlStopDate.Text = Me.StopDate
        Me.ctlStopReason.Value = Me.ReasonForStop

    End Sub

    ''' <summary>
    ''' Checks the reason before the date and returns at the first failure, so at most one error
    ''' marker is shown at a time.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If Me.ctlStopReason.Value.Length = 0 Then
            ErrorProvider1.SetError(ctlStopReason, "Please provide reason for stop.")
            ' Clears any stale stop-date marker, because the date check is skipped when the reason
            ' is missing.
            ErrorProvider1.SetError(ctlStopDate, "")
            Return False
        Else
            ErrorProvider1.SetError(ctlStopReason, "")
        End If
        If Me.ctlStopDate.Text.Length = 0 Then
            ErrorProvider1.SetError(ctlStopDate, "Please provide stop date.")
            Return False
        Else
            ErrorProvider1.SetError(ctlStopDate, "")
        End If
        Return True
    End Function
End Class
