' A control that edits a stop reason as one string: a reason choice, optionally joined to
' free-text detail by " - ". Setting Value splits the string into the two child controls through
' PopulateValue. Edits in either child rebuild the string through BuildValue, which raises
' ValueChanged only when the text changes and _init is false. Load fills the choice lists first
' and then reapplies the stored value.
Imports FenraLix
Imports System.ComponentModel

Friend Class StopReason
    Public Event ValueChanged As EventHandler
    ''' <summary>
    ''' True while code fills the child controls, so BuildValue updates _value without raising
    ''' ValueChanged.
    ''' </summary>
    Private _init As Boolean
    Private _value As String = ""
    Private _autoSize As Boolean


    <Browsable(True), Category("Data"), DefaultValue(GetType(String), ""),
     Description("Gets or sets current value for this control")>
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            ' Filling the children fires their TextChanged handlers, which call BuildValue, so the
            ' flag keeps those calls from raising ValueChanged.
            _init = True
            _value = value
            PopulateValue()
            _init = False
        End Set
    End Property


    Public Overrides Property AutoSize() As Boolean
        Get
            Return _autoSize
        End Get
        Set(value As Boolean)
            _autoSize = value
            If value Then
                ' The height ends at the detail control's bottom edge; for example, Top 30 and
                ' Height 25 give 55.
                Dim newHeight As Integer = Me.ctlSpecify.Top + Me.ctlSpecify.Height
                Me.Height = newHeight
            End If
        End Set
    End Property


    ''' <summary>
    ''' Reverses BuildValue's " - " join: "Adverse effects - rash" gives "Adverse effects" and
    ''' "rash". Only the first " - " is a separator, and not when it is at index 0.
    ''' </summary>
    Private Sub PopulateValue()
        Dim sep As Integer = _value.IndexOf(" - ")
        If sep > 0 Then
            Me.ctlStopReason.Value = _value.Substring(0, sep).Trim
            Me.ctlSpecify.Value = _value.Substring(sep + 3).Trim
        Else
            Me.ctlStopReason.Value = _value
            Me.ctlSpecify.Value = ""
        End If
    End Sub

    Private Sub StopReason_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' InitStopReasonCombobox clears the detail and calls BuildValue, which can overwrite
        ' _value, so the saved copy is restored and shown again afterwards.
        Dim stored As String = _value
        _init = True
        InitDetailsCombobox()
        InitStopReasonCombobox()
        _value = stored
        PopulateValue()
        _init = False
    End Sub

    Private Sub StopReason_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Me.ctlStopReason.Width = Me.Width
        Me.ctlSpecify.Width = Me.Width
    End Sub

    Private Sub InitDetailsCombobox()
        Dim cc As New ChoiceItemCollection
        cc.Add(New ChoiceItem("Other:"))
        Me.ctlSpecify.ChoiceItems = cc
        Me.ctlSpecify.AllowsOther = True
    End Sub

    Private Sub InitStopReasonCombobox()
        Dim cc As New ChoiceItemCollection
        Dim acc As AutoCompleteStringCollection = CydaLin.AutoCompleteResource.GetLookups(CydaLin.AutoCompleteResource.STOP_DETAIL, g_ConnectionString)
        For index As Integer = 0 To acc.Count - 1
            cc.Add(New ChoiceItem(acc(index)))
        Next
        ' "Other:" is added after the looked-up entries, so the list still has one item when the
        ' lookup returns none.
        cc.Add(New ChoiceItem("Other:"))
        Me.ctlStopReason.ChoiceItems = cc
        Me.ctlStopReason.AllowsOther = True

        Me.ctlSpecify.Value = ""
        BuildValue()
    End Sub

    Private Sub ctlSpecify_TextChanged(sender As Object, e As EventArgs) Handles ctlSpecify.TextChanged
        BuildValue()
    End Sub

    Private Sub ctlStopReason_TextChanged(sender As Object, e As EventArgs) Handles ctlStopReason.TextChanged
        ' Only "Adverse effects" enables the detail. Any other reason clears and disables it, so
        ' BuildValue adds no suffix.
        If Me.ctlStopReason.Value = "Adverse effects" Then
            Me.ctlSpecify.Enabled = True
        Else
            Me.ctlSpecify.Value = ""
            Me.ctlSpecify.Enabled = False
        End If
        BuildValue()
    End Sub

    Private Sub BuildValue()
        Dim tmp As String = Me.ctlStopReason.Value
        If Me.ctlSpecify.Enabled AndAlso Me.ctlSpecify.Value.Length > 0 Then
            tmp = tmp & " - " & Me.ctlSpecify.Value
        End If
        ' This check stops a repeat event when a handler runs but the combined text is unchanged.
        If tmp = _value Then Return
        _value = tmp
        If Not _init Then
            RaiseEvent ValueChanged(Me, New EventArgs)
        End If
    End Sub

End Class
