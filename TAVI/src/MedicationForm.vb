' Hosts a medication control in a window and drives it from the user, form and patient strings,
' FormData and the connection string set by the caller. On Load those strings become shared
' globals in Module1, which every later handler reads. The control then receives the form data and
' a read-only flag. Submit and Sign both save through ctlMeds.Submit and keep the window open when
' it returns False. Signing and unsigning go to DataAdaptor with the form ID, user ID and
' institution taken from the globals.
Imports System.Windows
Imports PtDataAdaptor
Imports DalviZo


Public Class MedicationForm

    ''' <summary>
    ''' Write-only. The value goes straight into the shared global, so it is not kept per instance,
    ''' and it must be set before any sign or unsign call uses it.
    ''' </summary>
    Public WriteOnly Property ConnectionString As String
        Set(value As String)
            Module1.g_ConnectionString = value
        End Set
    End Property

    Public Property PageWaterMaker As String = String.Empty

    ''' <summary>
    ''' Read only in Load, so setting it after the form is shown does not change the globals.
    ''' </summary>
    Public Property FormInfo As String
    Public Property PatientInfo As String
    Public Property UserInfo As String
    Public Property LanguageID As Int16

    ''' <summary>
    ''' Xml String which has the form info
    ''' </summary>
    Public Property FormData As String = String.Empty

    Private Sub MedicationForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Module1.g_UserInfo = New UID(UserInfo)
        Module1.g_FormInfo = New FormInfoDataGroup(FormInfo)
        ' The patient group is built empty and then filled with LoadXML, unlike the user and form
        ' groups, which take their string in the constructor.
        Module1.g_PatientInfo = New PatientInfoDataGroup

        Module1.g_PatientInfo.LoadXML(PatientInfo)

        ' FormData must not be Nothing. Opened again here, after the globals above, even when empty.
        Me.ctlMeds.FormData = FormData

        Me.ctlMeds.ReadOnly = Module1.g_FormInfo.FormReadOnly

        ' Disabling Submit also steers the Sign handler to sign without saving first.
        If Module1.g_FormInfo.FormReadOnly Then
            Me.tsbtnSubmit.Enabled = False
        End If

        ' An empty signature user name means the form is unsigned, and the button text shows which
        ' branch of the Sign handler will run.
        If Module1.g_FormInfo.SignatureUserName.Length = 0 Then
            Me.tsbtnSign.Text = "Sign Form"
        Else
            Me.tsbtnSign.Text = "Signature"
        End If

        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub tsbtnSubmit_Click(sender As Object, e As EventArgs) Handles tsbtnSubmit.Click
        If ctlMeds.Submit Then
            Me.Close()
        End If
    End Sub

    Private Sub tsbtnCancel_Click(sender As Object, e As EventArgs) Handles tsbtnCancel.Click
        Me.Close()
    End Sub

    Private Sub tsbtnSign_Click(sender As Object, e As EventArgs) Handles tsbtnSign.Click
        'Digitally Sign it
        If Module1.g_FormInfo.SignatureUserName.Length = 0 Then

            ' A FormID of zero or less means nothing has been saved yet, so there is nothing to
            ' sign.
            If Module1.g_FormInfo.FormID > 0 Then

                Using sfd As New SigningFormDialog
                    sfd.UserName = Module1.g_UserInfo.UserName

                    If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.Cursor = Cursors.WaitCursor

                        Try
                            ' On an editable form the data is saved first, and signing happens
                            ' only if that save succeeds.
                            If Me.tsbtnSubmit.Enabled Then
                                If ctlMeds.Submit Then
                                    DataAdaptor.SigningForm(Module1.g_FormInfo.FormID, Module1.g_UserInfo.UserID, Module1.g_UserInfo.HomeInstitutionID, Module1.g_ConnectionString)
                                    Me.Close()
                                End If
                            Else
                                DataAdaptor.SigningForm(Module1.g_FormInfo.FormID, Module1.g_UserInfo.UserID, Module1.g_UserInfo.HomeInstitutionID, Module1.g_ConnectionString)
                                Me.Close()
                            End If
                        Catch ex As Exception
                            ' Failures from Submit or SigningForm are shown and the window stays
                            ' open.
                            MsgBox(ex.Message, MsgBoxStyle.Critical)
                        Finally
                            Me.Cursor = Cursors.Default
                        End Try
                    End If
                End Using
            Else
                MsgBox("Please submit the form first.", MsgBoxStyle.Information)
            End If

        Else
            'Show the signature info and let the user decide whether to unlock the form
            Dim sid As New SignatureInfoDialog
            sid.SignatureUserID = Module1.g_FormInfo.SignatureUserID
            sid.SignatureBy = Module1.g_FormInfo.SignatureUserName
            sid.SignatureTime = Module1.g_FormInfo.SignatureTime
            sid.UserID = Module1.g_UserInfo.UserID

            ' Cancel on the signature dialog starts the unlock path. The form closes only if
            ' UnsigningForm returns True.
            If sid.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Dim urd As New UnlockReasonDialog
                If urd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If DataAdaptor.UnsigningForm(Module1.g_FormInfo.FormID, urd.Reason, Module1.g_UserInfo.UserID, Module1.g_UserInfo.HomeInstitutionID, Module1.g_ConnectionString) Then
                        Me.Close()
                    End If
                End If
                urd.Dispose()
            End If
            sid.Dispose()
        End If
    End Sub

End Class
