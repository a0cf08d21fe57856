''' <summary>
''' Exposes the inner ctlDemographic control through its own members: each property, the load and
''' the save pass straight through to it. Save reaches the control only when its required fields are
''' complete. The control's completion event is raised again with this object as sender, so a host
''' can listen here instead of on the inner control.
''' </summary>
Friend Class ucPtWzdP4
    Public Event PatientDemographicsCompleted As EventHandler(Of PTDemographicCompletedEventArgs)

    Public ReadOnly Property RequiredFieldsCompleted As Boolean
        Get
            Return ctlDemographic.RequiredFieldsCompleted
        End Get
    End Property
    Public Property PatientID As Integer
        Get
            Return ctlDemographic.PatientID
        End Get
        Set(value As Integer)
            ctlDemographic.PatientID = value
        End Set
    End Property


    Public Property FirstName() As String
        Get
            Return ctlDemographic.FirstName
        End Get
        Set(ByVal value As String)
            ctlDemographic.FirstName = value
        End Set
    End Property


    Public Property LastName() As String
        Get
            Return ctlDemographic.LastName
        End Get
        Set(ByVal value As String)
            ctlDemographic.LastName = value
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes the control's text box directly, so the value is whatever text the box
    ''' currently holds.
    ''' </summary>
    Public Property FileNo() As String
        Get
            Return ctlDemographic.FileNoTextbox.Text
        End Get
        Set(ByVal value As String)
            ctlDemographic.FileNoTextbox.Text = value
        End Set
    End Property

    Public Property Identifier As String
        Get
            Return ctlDemographic.Identifier
        End Get
        Set(value As String)
            ctlDemographic.Identifier = value
        End Set
    End Property

    Public Sub OpenPatientID(ByVal patientID As Integer)
        ctlDemographic.OpenPatientID(patientID)
    End Sub
    ''' <summary>
    ''' An incomplete form returns False without calling the control's Save, so False can mean
    ''' either missing input or a failed save.
    ''' </summary>
    Public Function Save() As Boolean
        If (ctlDemographic.RequiredFieldsCompleted) Then
            Return ctlDemographic.Save()
        Else
            Return False
        End If

    End Function
    Public Sub FocusOnName()
        ' Focus goes to the first empty name field, checking last name before first name.
        If (ctlDemographic.LastNameTextBox.Text.Length = 0) Then
            ctlDemographic.LastNameTextBox.Focus()
        ElseIf (ctlDemographic.FirstNameTextBox.Text.Length = 0) Then
            ctlDemographic.FirstNameTextBox.Focus()
        Else
            ' Focus passes through the full-name box and ends on the abbreviation box.
            ctlDemographic.FullNameTextBox.Focus()
            ctlDemographic.PatientAbbrevTextbox.Focus()
        End If
    End Sub

    Private Sub ctlDemographic_PatientDemographicsCompleted(sender As Object, e As PTDemographicCompletedEventArgs) Handles ctlDemographic.PatientDemographicsCompleted
        ' The event arguments pass through unchanged, and handlers see this object as the sender.
        RaiseEvent PatientDemographicsCompleted(Me, e)
    End Sub
End Class
