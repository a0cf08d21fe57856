' Lets the user pick one case type from a list the caller supplies, and reports back its id and
' display text. The caller must set SelectableList before the form loads, because Load binds the
' combo box to it and preselects the first entry. OK copies the selection into the read-only
' properties and closes with OK. Cancel closes with Cancel and leaves them unset.
Option Explicit On
Imports System.Windows.Forms
Imports FenraLix

Public Class CaseTypeDialog

    Private _SelectableList As List(Of ItemWithID)
    Public Property SelectableList() As List(Of ItemWithID)
        Set(ByVal value As List(Of ItemWithID))
            _SelectableList = value
        End Set
        Get
            Return _SelectableList
        End Get
    End Property

    Private _selectedCaseType As Int16
    Public ReadOnly Property SelectedCaseType() As Int16
        Get
            Return _selectedCaseType
        End Get
    End Property

    Private _selectedCaseTypeName As String
    Public ReadOnly Property SelectedCaseName() As String
        Get
            Return _selectedCaseTypeName
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _selectedCaseType = CaseTypeComboBox.SelectedValue
        _selectedCaseTypeName = CaseTypeComboBox.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CaseTypeDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With CaseTypeComboBox
            ' Clearing the source first lets both members be set before rebinding, so the items
            ' show their name field and SelectedValue returns their id.
            .DataSource = Nothing
            .DisplayMember = "name"
            .ValueMember = "id"
            .DataSource = SelectableList
            .SelectedIndex = 0
        End With
    End Sub
End Class
