' Modal dialog for editing a time string in the txtTime box. The Load handler seeds the box from
' SelectedTime, the Validating handler keeps focus there until IsTime accepts the text, and
' Validated copies the accepted text back into SelectedTime for the caller to read after OK. The
' mouse wheel steps the hour, minute or second under the caret when the text has all three parts.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Public Class TimePickerDialog

    Public Property SelectedTime As String = String.Empty

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Validation is turned off first, so Cancel can close the dialog even while the box holds
    ''' invalid text.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        AutoValidate = System.Windows.Forms.AutoValidate.Disable
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub TimePickerDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Stops focus moving to Cancel from firing txtTime's Validating check.
        btnCancel.CausesValidation = False
        If IsTime(SelectedTime) Then
            txtTime.Text = SelectedTime
        End If
    End Sub

    Private Sub txtTime_Validating(sender As Object, e As CancelEventArgs) Handles txtTime.Validating
        If Not IsTime(txtTime.Text) Then
            MsgBox("Invalid time.", MsgBoxStyle.Critical)
            e.Cancel = True
        End If
    End Sub


    Private Sub txtTime_Validated(sender As Object, e As EventArgs) Handles txtTime.Validated
        SelectedTime = txtTime.Text
    End Sub

    Private Enum TimeSectionEnums
        Hour = 0
        Minute = 1
        Second = 2
    End Enum

    Private Sub txtTime_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtTime.MouseWheel
        Dim intPos As Integer = txtTime.SelectionStart
        Dim strTxt = txtTime.Text
        ' Shorter forms such as "5:30" pass IsTime but are skipped here, because the wheel needs
        ' all three fields.
        If IsTime(strTxt) AndAlso strTxt.Split(":"c).Length = 3 Then
            Dim intFirstPos As Integer = strTxt.IndexOf(":")
            Dim intSecPos As Integer = strTxt.IndexOf(":", intFirstPos + 1)
            Dim sect As TimeSectionEnums
            ' Picks the field from the caret position. For "09:59:30" the colons sit at 2 and 5,
            ' so a caret at 4 selects Minute.
            If intPos <= intFirstPos Then
                sect = TimeSectionEnums.Hour
            ElseIf intPos > intSecPos Then
                sect = TimeSectionEnums.Second
            Else
                sect = TimeSectionEnums.Minute
            End If

            Dim times = strTxt.Split(":")
            Dim hour As Integer = CInt(times(0))
            Dim min As Integer = CInt(times(1))
            Dim sec As Integer = CInt(times(2))
            ' A positive delta steps up by one; any other delta steps down.
            Dim mode As Integer
            If e.Delta > 0 Then
                mode = 1
            Else
                mode = -1
            End If
            Select Case sect
                Case TimeSectionEnums.Hour
                    hour += mode
                    If hour > 23 Then
                        hour = 0
                    ElseIf hour < 0 Then
                        hour = 23
                    End If
                Case TimeSectionEnums.Minute
                    ' Each field wraps on its own and never carries, so a wheel-up on "09:59:30"
                    ' over the minutes gives "09:00:30".
                    min += mode
                    If min > 59 Then
                        min = 0
                    ElseIf min < 0 Then
                        min = 59
                    End If
                Case TimeSectionEnums.Second
                    sec += mode
                    If sec > 59 Then
                        sec = 0
                    ElseIf sec < 0 Then
                        sec = 59
                    End If
            End Select
            ' Every field is rewritten as two digits, so a single digit such as "9" comes back as
            ' "09".
            txtTime.Text = String.Format("{0}:{1}:{2}", hour.ToString("D2"), min.ToString("D2"), sec.ToString("D2"))
            ' Puts the caret back where it was so that further wheel turns keep working on the
            ' same field.
            txtTime.SelectionStart = intPos
        End If
    End Sub

    Private Function IsTime(strValue As String) As Boolean
        If Not String.IsNullOrEmpty(strValue) Then
            ' Takes seconds alone, minutes:seconds or hours:minutes:seconds, with one or two
            ' digits per field, hours 0-23 and minutes and seconds 0-59.
            Dim regx = New Regex("^(?:(?:([01]?\d|2[0-3]):)?([0-5]?\d):)?([0-5]?\d)$")
            Return regx.IsMatch(strValue)
        Else
            IsTime = False
        End If
    End Function

End Class
