' Combines a patient search panel and a patient view into one control. Picking a patient in the
' search panel opens that patient in the view, and the view's style changes are raised again to
' the host as ViewStyleChanged. Language, system name, connection string and user info are written
' to shared g_ globals, while display settings pass straight through to the view. The search panel
' stays disabled until a non-empty connection string is set.
Imports System.ComponentModel
Public Class PTExplorer

    Public Event ViewStyleChanged As EventHandler

    Public Sub RefreshSelectedPatient()
        Me.ctlPTSearchPanel.ResendSelectedPatient()
    End Sub

    Public Property LanguageID As Short
        Get
            Return g_LanguageID
        End Get
        Set(value As Short)
            g_LanguageID = value
        End Set
    End Property

    Public Property SystemName As String
        Get
            Return g_SystemName
        End Get
        Set(value As String)
            g_SystemName = value
        End Set
    End Property

    <DefaultValue(GetType(String), "")>
    Public WriteOnly Property ConnectionString As String
        Set(value As String)
            ' Nothing is stored as an empty string, which the next lines hand to the search panel
            ' and use to disable it.
            If value Is Nothing Then
                g_ConnectionString = ""
            Else
                g_ConnectionString = value
            End If
            ctlPTSearchPanel.ConnectionString = g_ConnectionString
            ctlPTSearchPanel.Enabled = (g_ConnectionString.Length > 0)
        End Set

    End Property

    <DefaultValue(GetType(Integer), "250")>
    Public Property SplitterDistance As Integer
        Get
            Return Me.ctlPtView.SplitterDistance
        End Get
        Set(value As Integer)
            ' Zero or negative values are ignored and the view keeps its current splitter
            ' position.
            If value > 0 Then ctlPtView.SplitterDistance = value
        End Set
    End Property

    Public Property DocTreeFont As Font
        Get
            Return ctlPtView.DocTreeFont
        End Get
        Set(value As Font)
            ctlPtView.DocTreeFont = value
        End Set
    End Property

    Public Property DocListViewFont As Font
        Get
            Return ctlPtView.DocListViewFont
        End Get
        Set(value As Font)
            ctlPtView.DocListViewFont = value
        End Set
    End Property

    <DefaultValue(GetType(String), "")>
    Public Property UserInfo As String
        Get
            ' Returns the saved application setting, not the value last given to the setter, which
            ' is stored only in g_UserInfo and the view.
            Return My.Settings._UID
        End Get
        Set(value As String)
            If value Is Nothing = False Then
                ' The shared UID object is created on first use, and later values are parsed into
                ' that same instance rather than replacing it.
                If g_UserInfo Is Nothing Then
                    g_UserInfo = New PtDataAdaptor.UID(value)
                Else
                    g_UserInfo.Parse(value)
                End If
                Me.ctlPtView.UserInfo = value
            End If
        End Set
    End Property

    Public WriteOnly Property DataReview() As Boolean
        Set(value As Boolean)
            ctlPtView.DataReview = value
        End Set
    End Property

    Public Property View() As System.Windows.Forms.View
        Get
            Return ctlPtView.View
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            ctlPtView.View = value
        End Set
    End Property

    Private Sub ctlPTSearchPanel_PatientSelected(sender As Object, e As EventArgs) Handles ctlPTSearchPanel.PatientSelected
        ' A disabled view is enabled only when the selected ID is positive; with an ID of zero or
        ' less it stays disabled and nothing is opened.
        If ctlPtView.Enabled = False And Me.ctlPTSearchPanel.SelectedPatientID > 0 Then
            ctlPtView.Enabled = True
        End If
        If ctlPtView.Enabled Then
            ' An empty result from Open is treated as the patient not existing.
            If Me.ctlPtView.Open(Me.ctlPTSearchPanel.SelectedPatientID).Length <= 0 Then
                MsgBox("Patient does not exist.", MsgBoxStyle.Information)
            End If
        End If
    End Sub

    Private Sub ctlPtView_ViewStyleChanged(sender As Object, e As EventArgs) Handles ctlPtView.ViewStyleChanged
        RaiseEvent ViewStyleChanged(Me, e)
    End Sub

    Public Sub AddNewPatient()
        Me.ctlPTSearchPanel.AddNewPatient()
    End Sub
    Public Sub EditCurrentPatient()
        ctlPtView.EditPatient()
    End Sub


    ''' <summary>
    ''' Focus given to the composite control is passed on to the search panel.
    ''' </summary>
    Private Sub PTExplorer_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ctlPTSearchPanel.Focus()
    End Sub
End Class
