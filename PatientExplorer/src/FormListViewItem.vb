' A list-view row that stands for one patient form. The constructor sets only the name, icon and
' form-type sub-item. The caller must set the patient, case, institution, form type, form ID, lock
' and multiple-form values afterwards, because every action reads them. OpenForm hands these
' values to PTFormAdaptor together with the global language and system name. Rename, Lock and
' Unlock go through DataAdaptor, and Delete goes through PTForm. None of these methods updates
' FormLocked or removes the row, so the caller must refresh the row after a lock, unlock or
' delete.
Imports System
Imports PtDataAdaptor

Public Class FormListViewItem
    Inherits ListViewItem

    Private _PatientID As Integer
    Public Property PatientID() As Integer
        Get
            Return _PatientID
        End Get
        Set(value As Integer)
            _PatientID = value
        End Set
    End Property

    Private _CaseID As Integer
    Public Property CaseID() As Integer
        Get
            Return _CaseID
        End Get
        Set(value As Integer)
            _CaseID = value
        End Set
    End Property

    Private _InstitutionID As Integer
    Public Property InstitutionID() As Integer
        Get
            Return _InstitutionID
        End Get
        Set(value As Integer)
            _InstitutionID = value
        End Set
    End Property

    Private _InstitutionAbbrev As String
    Public Property InstitutionAbbrev() As String
        Get
            Return _InstitutionAbbrev
        End Get
        Set(value As String)
            _InstitutionAbbrev = value
        End Set
    End Property

    Private _InstitutionName As String
    Public Property InstitutionName() As String
        Get
            Return _InstitutionName
        End Get
        Set(value As String)
            _InstitutionName = value
        End Set
    End Property

    Private _FormTypeID As Integer
    Public Property FormTypeID() As Integer
        Get
            Return _FormTypeID
        End Get
        Set(value As Integer)
            _FormTypeID = value
        End Set
    End Property

    Private _FormTypeName As String
    Public Property FormTypeName() As String
        Get
            Return _FormTypeName
        End Get
        Set(value As String)
            _FormTypeName = value
        End Set
    End Property

    Private _FormName As String
    Public Property FormName() As String
        Get
            Return _FormName
        End Get
        Set(value As String)
            _FormName = value
        End Set
    End Property

    Private _FormID As Integer
    Public Property FormID() As Integer
        Get
            Return _FormID
        End Get
        Set(value As Integer)
            _FormID = value
        End Set
    End Property

    Private _FormLocked As Boolean
    Public Property FormLocked() As Boolean
        Get
            Return _FormLocked
        End Get
        Set(value As Boolean)
            _FormLocked = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to PTFormAdaptor when the form is opened.
    ''' </summary>
    Private _MultipleForm As Boolean

    Public Property MultipleForm() As Boolean
        Get
            Return _MultipleForm
        End Get
        Set(value As Boolean)
            _MultipleForm = value
        End Set
    End Property

    Public Sub New(ByVal formName As String, ByVal iconIndex As Integer, ByVal formType As String)
        MyBase.New(formName, iconIndex)
        MyBase.SubItems.Add(formType)
        Me.FormName = formName
    End Sub

    ''' <summary>
    ''' Returns True only when the adaptor reports Succeed. A missing permission, another failure or
    ''' an exception leaves the default False.
    ''' </summary>
    Public Function OpenForm(ByVal [readonly] As Boolean, ByVal dataReview As Boolean) As Boolean
        Try
            Dim objPTFormAdaptor As New PTFormAdaptor()
            objPTFormAdaptor.LanguageID = g_LanguageID
            objPTFormAdaptor.SystemName = g_SystemName
            objPTFormAdaptor.MultipleForm = Me.MultipleForm
            objPTFormAdaptor.DataReview = dataReview

            Dim bReadonly As Boolean = [readonly]

            'If it is locked, regardless of calling
            'parameter, it is readonly.          
            If (Me.FormLocked) Then
                bReadonly = True
            End If

            ' The lock flag is passed on its own as well as being folded into bReadonly, so the
            ' adaptor sees both.
            objPTFormAdaptor.Open(Me.PatientID, Me.CaseID, CType(Me.FormTypeID, Short), Me.FormID, _
                                  Me.FormName, bReadonly, Me.FormLocked, Me.InstitutionID, _
                                   Me.InstitutionAbbrev, Me.InstitutionName)

            Select Case objPTFormAdaptor.OpenResult
                Case PTFormAdaptor.FormOpenResults.NoAccessPermission
                    MsgBox(My.Resources.B023, MsgBoxStyle.Exclamation)
                Case PTFormAdaptor.FormOpenResults.Succeed
                    OpenForm = True
                ' Other failures show no message here and leave the result False.
                Case PTFormAdaptor.FormOpenResults.OtherFailure
            End Select
        Catch ex As Exception
            ' Any exception from building or opening the adaptor is shown to the user rather than
            ' rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Public Sub DeleteForm()
        If (MessageBox.Show(My.Resources.B025, "Delete Form", MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question) = DialogResult.Yes) Then
            Dim pt As New PTForm
            ' The form is deleted by its case ID and form ID only after the user confirms with
            ' Yes.
            pt.DeletePTForm(Me.CaseID, Me.FormID, g_ConnectionString)
        End If
    End Sub

    Public Sub RenameForm()
        ' A cancelled InputBox gives an empty string, which falls through to the beep below.
        Dim NewName As String = InputBox(My.Resources.B026, My.Resources.B027, Me.FormName)
        NewName = NewName.Trim()

        If (NewName.Length > 0) Then
            If (NewName.Length > 255) Then
                NewName = NewName.Substring(0, 255)
            End If

            ' The comparison ignores case, so changing "Visit" to "VISIT" is treated as no change
            ' and nothing is saved.
            If (NewName.ToLower() <> Me.FormName.ToLower()) Then
                Me.FormName = NewName
                Me.Text = NewName
                DataAdaptor.RenamePtForm(Me.FormID, NewName, g_ConnectionString)
            End If
        Else
            Beep()
        End If
    End Sub

    Public Function Lock() As Boolean
        ' Returns False without any store call when the form has no positive ID or is already
        ' locked.
        If (Me.FormID > 0 And Me.FormLocked = False) Then
            Return DataAdaptor.SigningForm(Me.FormID, g_UserID, g_HomeInstitutionID, g_ConnectionString)
        End If
    End Function


    Public Function Unlock() As Boolean
        ' Returns False without a dialog when the form has no positive ID or is not locked.
        ' Cancelling the reason dialog also returns False silently.
        If (Me.FormID > 0 And Me.FormLocked = True) Then
            'Popup a dialog to ask user the reason for unlocking
            'the form
            Using reasonDlg As New PtDataAdaptor.UnlockReasonDialog()

                If (reasonDlg.ShowDialog() = DialogResult.OK) Then
                    If (DataAdaptor.UnsigningForm(Me.FormID, reasonDlg.Reason, g_UserID, _
                                                  g_HomeInstitutionID, g_ConnectionString) = True) Then
                        Return True
                    Else
                        MsgBox("Failed to unlock the form. Please contact system administrator.", _
                               MsgBoxStyle.Exclamation)
                    End If
                End If
            End Using

        End If
    End Function

    Public Sub ShowFormProperites()
        ' Properties can only be shown for a form that has a positive ID. For any other form the
        ' method just beeps.
        If (Me.FormID > 0) Then
            Try
                Dim dlg As New FormPropertyDialog
                dlg.FormID = Me.FormID
                dlg.LanguageID = g_LanguageID
                dlg.ShowDialog()
                dlg.Dispose()
            Catch objException As Exception
                ' Errors from the dialog go to the shared error handler instead of to the caller.
                CSError.CSErrorHandler.Show(objException)
            End Try
        Else
            Beep()
        End If
    End Sub
End Class
