Imports System.Data.SqlClient

Public Class UserNameBox
    Inherits TextBox

    Public Event UserNameChanged As EventHandler 'this is raised when the Username is successfully selected or validated.

    ''' <summary>
    ''' The logged-on database, where names are looked up. The host sets it when it opens the
    ''' filter that holds this box.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return My.Settings.csConnectionString
        End Get
        Set(ByVal value As String)
            My.Settings.csConnectionString = value
        End Set
    End Property

    Private _PersonID As String
    Public ReadOnly Property PersonID() As String
        Get
            Return _PersonID
        End Get
    End Property
    Private _init As Boolean

    '---------------------------------------------------------------
    'procedure   : Reset
    'description : resets the object. called after a user has been selected.
    '---------------------------------------------------------------
    Public Sub Reset()
        Me.Text = ""
        ' Clearing the ID means selecting the same person again raises UserNameChanged.
        _PersonID = ""
    End Sub

    '---------------------------------------------------------------
    'procedure  : UserNameBox_GotFocus
    'description: if the autocomplete source hasnt been set... set it.
    '---------------------------------------------------------------
    Private Sub UserNameBox_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' The list is loaded on first focus only. If loading failed, AutoCompleteSource is still
        ' not CustomSource, so the next focus retries. F5 forces a reload.
        If Me.AutoCompleteSource <> AutoCompleteSource.CustomSource Then SetUserNameSource()
    End Sub

    Private Sub UserNameBox_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F5 Then SetUserNameSource()
        If e.KeyCode = Keys.Enter Then OnSelectUser()
    End Sub
    Private Sub OnSelectUser()
        Dim userName As String = Me.Text.Trim()

        ' Blank text leaves the ID as it was and raises no event.
        If userName.Length > 0 Then

            ' Numeric text is taken as the ID itself without a database lookup.
            If IsNumeric(userName) Then
                ' The event is raised only when the ID actually changes, so pressing Enter again
                ' does nothing.
                If _PersonID <> userName Then
                    _PersonID = userName
                    'the userid has changed. fire the event to let other objects know to update.
                    RaiseEvent UserNameChanged(Me, New EventArgs())
                End If
            Else
                Dim p_ID As Integer = GetPersonID(userName)
                ' -1 means no matching row or a database error. Either way the stored ID is kept.
                If p_ID = -1 Then
                    MsgBox("Person does not exist!", MsgBoxStyle.Exclamation)
                Else
                    If _PersonID <> p_ID.ToString() Then
                        _PersonID = p_ID.ToString()
                        'the userid has changed. fire the event to let other objects know to update.
                        RaiseEvent UserNameChanged(Me, New EventArgs())
                    End If
                End If
            End If
        End If

    End Sub

    '---------------------------------------------------------------
    'procedure  : SetUserNameSource
    'description: fills the autocomplete datasource for the textbox.
    '---------------------------------------------------------------
    Private Sub SetUserNameSource()
        Dim source As New AutoCompleteStringCollection()

        Dim cn As New SqlClient.SqlConnection(My.Settings.csConnectionString)

        Try

            Dim cmd As New SqlClient.SqlCommand("cssp_GetSystemUserList", cn)
            cmd.CommandType = CommandType.StoredProcedure

            cn.Open()
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
            Do While dr.Read()
                source.Add(dr.Item("Name").ToString())
            Loop
            cmd.Dispose()

            _init = True

            ' The source is switched to CustomSource only after the list is filled, so the check
            ' in GotFocus stays true until a load succeeds.
            Me.AutoCompleteCustomSource = source
            Me.AutoCompleteMode = AutoCompleteMode.Suggest
            Me.AutoCompleteSource = AutoCompleteSource.CustomSource

            _init = False

        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Sub

    '---------------------------------------------------------------
    'procedure  : UserNameBox_Validating
    'description: when the textbox validates (loses focus), the user 
    '             can be validated.
    '---------------------------------------------------------------
    Private Sub UserNameBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        ' Validating does nothing while _init is set, so assigning the autocomplete properties in
        ' SetUserNameSource cannot trigger a lookup or the not-found message.
        If Not _init Then
            Dim userName As String = Me.Text.Trim()

            If userName.Length > 0 Then

                If IsNumeric(userName) Then
                    If _PersonID <> userName Then
                        _PersonID = userName

                        'the userid has changed. fire the event to let other objects know to update.
                        RaiseEvent UserNameChanged(Me, New EventArgs())
                    End If
                Else
                    Dim p_ID As Integer = GetPersonID(userName)
                    If p_ID = -1 Then
                        MsgBox("Person does not exist!", MsgBoxStyle.Exclamation)
                        ' Cancelling keeps focus in the box until the name is known or cleared.
                        e.Cancel = True
                    Else
                        If _PersonID <> p_ID.ToString() Then
                            _PersonID = p_ID.ToString()

                            'the userid has changed. fire the event to let other objects know to update.
                            RaiseEvent UserNameChanged(Me, New EventArgs())
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    Private Function GetPersonID(personName As String) As Integer
        Dim id As Integer = -1

        Dim cn As New SqlConnection(My.Settings.csConnectionString)

        Try
            Dim cmd As New SqlCommand("cssp_GetPersonByDisplayName", cn) With {
                .CommandType = CommandType.StoredProcedure
            }
            cmd.Parameters.Add(New SqlParameter("@DisplayName", personName))
            cn.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            ' Only the first row is used, so duplicate display names resolve to whichever row
            ' comes first.
            If dr.Read() Then
                id = CInt(dr("PersonID"))
            End If
            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
            cn.Dispose()
        End Try
        Return id
    End Function

End Class
