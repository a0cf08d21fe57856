''' <summary>
''' Lets the user choose whether to search patients by PHN or by name, and holds the identifier
''' typed into a text box. The radio buttons are the only store of the chosen method, and
''' SearchMethod reads and writes them directly. Clicking either button enables or clears the text
''' box and then raises SearchMethodSelected. Each text change is passed on as PHNEntered.
''' </summary>
Friend Class ucPtWzdP2

#Region " Constructors "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Setting none unchecks both buttons, so the page starts with no method chosen.
        SearchMethod = SearchPatientMethods.none
    End Sub

#End Region

#Region " Types "
    Public Enum SearchPatientMethods
        none = 0
        byPhn
        byName
    End Enum

#End Region

#Region " Public Properties "
    Public Property SearchMethod As SearchPatientMethods
        Get
            If rbtByPhn.Checked Then
                ' Assigning to the property name inside Get sets the return value; PHN is tested
                ' first, so it wins if both were checked.
                SearchMethod = SearchPatientMethods.byPhn
            ElseIf rbtByName.Checked Then
                SearchMethod = SearchPatientMethods.byName
            Else
                SearchMethod = SearchPatientMethods.none
            End If
        End Get
        Set(value As SearchPatientMethods)
            Select Case value
                Case SearchPatientMethods.byPhn
                    rbtByPhn.Checked = True
                Case SearchPatientMethods.byName
                    rbtByName.Checked = True
                Case Else
                    ' Any other value, including none, clears both buttons.
                    rbtByName.Checked = False
                    rbtByPhn.Checked = False
            End Select
        End Set
    End Property

    Public Property Identifier As String
        Get
            Return ctlPHN.Text
        End Get
        Set(value As String)
            ctlPHN.Text = value
        End Set
    End Property

#End Region

#Region " Events "
    Public Event SearchMethodSelected As EventHandler
    Public Event PHNEntered As EventHandler

#End Region

#Region " Events Handlers "
    ''' <summary>
    ''' Enable or disable the PHN text box based on user mode selection
    ''' </summary>
    Private Sub rbtByPhn_Click(sender As Object, e As EventArgs) Handles rbtByName.Click, rbtByPhn.Click
        ' The branch keys on the control's Name, so any sender other than rbtByName takes the PHN
        ' path.
        If CType(sender, RadioButton).Name = "rbtByName" Then
            ctlPHN.Enabled = False
            ' Clearing a non-empty box fires TextChanged, so PHNEntered is raised before
            ' SearchMethodSelected.
            ctlPHN.Text = String.Empty
        Else
            ctlPHN.Enabled = True
            ctlPHN.Focus()
        End If

        RaiseEvent SearchMethodSelected(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Handle the text entered to verify when a PHN was entered
    ''' </summary>
    Private Sub ctlPHN_TextChanged(sender As Object, e As EventArgs) Handles ctlPHN.TextChanged
        RaiseEvent PHNEntered(sender, e)
    End Sub

#End Region

End Class
