Imports System.Reflection

''' <summary>
''' Drives the controls as the window system does: input reaches a control through its protected
''' On... methods, and modal dialogs (message boxes, the calendar popup) are answered by a timer that
''' runs inside their message loop, so no test waits on a dialog.
''' </summary>
Friend Module Ui

    Sub Raise(target As Control, onMethod As String, e As EventArgs)
        target.GetType().GetMethod(onMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, {e})
    End Sub

    ''' <summary>Each character goes in unless a KeyPress handler takes it.</summary>
    Sub Type(box As TextBoxBase, text As String)
        For Each ch As Char In text
            Dim e As New KeyPressEventArgs(ch)
            Raise(box, "OnKeyPress", e)
            If Not e.Handled Then box.SelectedText = ch
        Next
    End Sub

    ''' <summary>
    ''' Runs action; every modal form it opens is handed to answer (default: a message box is
    ''' answered with reply). Returns the captions of the modal forms seen.
    ''' </summary>
    Function Dialogs(action As Action, Optional reply As DialogResult = DialogResult.OK,
                     Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim answered As New List(Of Form)
        Using t As New Timer() With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                                           answered.Add(f)
                                           seen.Add(f.Text)
                                           If answer Is Nothing Then f.DialogResult = reply Else answer(f)
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    Function Host(ParamArray controls() As Control) As Form
        Dim f As New Form()
        f.Controls.AddRange(controls)
        f.Show()
        Return f
    End Function
End Module
