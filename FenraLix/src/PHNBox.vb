' A single-line text box with two modes chosen by IsPHN: free text up to 25 characters, or a PHN
' mode that accepts only digits and spaces and checks a 10-digit number against a weighted check
' digit. In PHN mode the Text setter reformats input to "nnnn nnn nnn", while the Text getter
' returns only the bare 10 digits. Validation, Enter and TextChanged all run IsAValidPHN, which
' shows its own message box when the check fails. Set IsPHN before assigning Text, because both
' Text and MaxLength read the mode flag.
Imports System.ComponentModel


Public Class PHNBox
  Inherits System.Windows.Forms.TextBox


  ''' <summary>
  ''' Holds the last value given to the Text setter: the 10 digits in PHN mode, the raw string
  ''' otherwise, or empty after a reset or a rejected PHN.
  ''' </summary>
  Private _originalPhn As String = String.Empty

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    MyBase.MaxLength = 25
    MyBase.Multiline = False
  End Sub

  Private _isPHN As Boolean
  Public Property IsPHN() As Boolean
    Get
      Return _isPHN
    End Get
    Set(ByVal value As Boolean)
      _isPHN = value
      If value = True Then
        ' 12 fits the displayed form "nnnn nnn nnn", which is 10 digits plus two spaces.
        MyBase.MaxLength = 12
      Else
        MyBase.MaxLength = 25
      End If
    End Set
  End Property

  Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
    MyBase.OnValidating(e)

    Dim stext As String = MyBase.Text.Trim.Replace(" ", String.Empty)

    Dim blnValid As Boolean
    If stext.Length = 0 Then
      ' ok, empty
      blnValid = True
    Else
      If _isPHN = True Then
        ' A lone "0" is accepted without the check digit test.
        If stext = "0" Then
          blnValid = True
        Else
          blnValid = IsAValidPHN()
        End If
      Else
        blnValid = True
      End If
    End If

    ' Only a failed PHN check keeps focus; empty input and free-text mode never cancel.
    e.Cancel = (Not blnValid)

  End Sub

  ''' <summary>
  ''' Reads the displayed text with spaces removed, not the Text property. A failure shows the
  ''' message box itself, so every caller gets the prompt as a side effect.
  ''' </summary>
  Private Function IsAValidPHN() As Boolean
    Dim blnValid As Boolean

    Dim s1 As String
    Dim i2 As Integer
    Dim Isum As Long

    s1 = MyBase.Text.Trim.Replace(" ", String.Empty)

    ' Check PHN :
    ' 10 digits
    ' start with 9
    ' last digit is a check digit
    If s1.Length = 10 And IsNumeric(s1) = True Then
      If s1.StartsWith("9") = True Then
        Dim i3 As Integer
        Dim Irate As Integer

        Isum = 0
        ' The leading 9 is not weighted; digits 2 to 9 (Mid is 1-based) are multiplied by 2, 4, 8,
        ' 5, 10, 9, 7, 3 in turn.
        For i2 = 2 To 9
          Irate = 0
          Select Case i2
            Case 2
              ' multiple by 2
              Irate = 2
            Case 3
              ' multiple by 4
              Irate = 4
            Case 4
              ' multiple by 8
              Irate = 8
            Case 5
              ' multiple by 5
              Irate = 5
            Case 6
              ' multiple by 10
              Irate = 10
            Case 7
              ' multiple by 9
              Irate = 9
            Case 8
              ' multiple by 7
              Irate = 7
            Case 9
              ' multiple by 3
              Irate = 3
          End Select

          i3 = Val(Mid(s1, i2, 1))
          Isum = Isum + i3 * Irate
        Next

        ' the 10th digit is the check digit
        ' divide the total sum by 11, take remainder.
        ' substract the remainder from 11.
        ' This should equal to the check digit.
        If (11 - (Isum - Int(Isum / 11) * 11)) = Val(Mid(s1, 10, 1)) Then
          ' Example: 9000000018 has only digit 9 non-zero, 1*3 = 3, 3 mod 11 = 3, 11 - 3 = 8,
          ' which matches the last digit. A remainder of 0 or 1 gives 11 or 10, which no single
          ' digit equals, so such numbers fail.
          blnValid = True
        Else
          blnValid = False
        End If
      Else
        ' not start with 9
        blnValid = False
      End If
    Else
      ' not numeric or not 10 digits
      blnValid = False
    End If

    If blnValid = False Then
      MsgBox("This is an invalid PHN. Please check and enter again.", MsgBoxStyle.Exclamation, "Invalid PHN")
    End If

    Return blnValid
  End Function

  <EditorBrowsable(EditorBrowsableState.Always),
   Browsable(True),
   DesignerSerializationVisibility(DesignerSerializationVisibility.Visible),
   Bindable(True),
   DefaultValue(GetType(String), ""),
   Category("Data")>
  Public Overrides Property Text() As String
    Get
      ' In PHN mode the getter returns digits only, and only when there are exactly 10 of them,
      ' e.g. "9000 000 018" gives "9000000018" and a partial entry gives "".
      If MyBase.Text.Trim.Length = 0 Then
        Return ""
      End If
      If _isPHN = True Then
        Dim stext As String = GetNumericStr(MyBase.Text)
        If stext.Length <> 10 Then
          Return ""
        Else
          Return stext
        End If
      Else
        'return the whole string as a whole
        Return MyBase.Text.Trim
      End If
    End Get
    Set(value As String)
      If value Is Nothing Then
        ' reset
        MyBase.Text = String.Empty
        _originalPhn = String.Empty
        Exit Property
      End If


      If _isPHN = True Then
        ' Non-digits are stripped first, so a value like "9000-000-018" is accepted; the mask then
        ' restores the two spaces.
        Dim stext As String = GetNumericStr(value)
        If stext.Length = 10 Then
          'Added just in time when we're fed with another PHN
          MyBase.Text = Format(Val(stext), "0000 000 000")
          _originalPhn = stext
        Else
          MyBase.Text = ""
          _originalPhn = ""
        End If
      Else
        MyBase.Text = value
        _originalPhn = value
      End If

    End Set
  End Property

  ''' <summary>
  ''' Keeps the characters "0" to "9" in order and drops everything else; empty input gives "".
  ''' </summary>
  Private Function GetNumericStr(ByVal value As String) As String
    Dim s1 As String = ""
    Dim strText As String
    Dim i1 As Integer
    Dim chars() As Char

    If value.Length > 0 Then
      chars = value.ToCharArray()
      For i1 = 0 To chars.Length - 1
        strText = chars(i1)
        If (strText) >= "0" And (strText) <= "9" Then
          s1 &= strText
        End If
      Next
    End If

    Return s1
  End Function

  ''' <summary>
  ''' Copy takes the Text getter's value, which is the bare digits in PHN mode. Paste goes through
  ''' the Text setter so the value is filtered and reformatted, and SuppressKeyPress stops the raw
  ''' clipboard text from also being inserted.
  ''' </summary>
  Private Sub PHNBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    If e.Modifiers = Keys.Control Then
      If e.KeyCode = Keys.C Then
        If Text.Length > 0 Then
          Clipboard.SetText(Text)
        End If
      ElseIf e.KeyCode = Keys.V Then
        Text = Clipboard.GetText()
        e.SuppressKeyPress = True
      End If
    End If
  End Sub

  Private Sub ucPHN_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    If e.KeyChar = vbBack Then
      e.Handled = False
      Exit Sub
    End If

    ' Escape clears the displayed text directly, bypassing the Text setter.
    If e.KeyChar = ChrW(Keys.Escape) Then
      MyBase.Text = String.Empty
      e.Handled = False
      Exit Sub
    End If

    If _isPHN = True Then
      If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> " " Then
        ' Enter runs validation at once so an invalid PHN is reported on the keypress; the Cancel
        ' flag of this new argument is not read.
        If e.KeyChar = vbCr Then
          OnValidating(New CancelEventArgs)
        Else
          e.Handled = True
        End If
      End If
    End If
  End Sub

  <Browsable(False)>
  Public Overrides Property Multiline() As Boolean
    Get
      Return MyBase.Multiline
    End Get
    Set(ByVal value As Boolean)
      MyBase.Multiline = False
    End Set
  End Property

  <Browsable(False)>
  Public Overrides Property MaxLength() As Integer
    Get
      Return MyBase.MaxLength
    End Get
    Set(ByVal value As Integer)
      ' The assigned value is ignored; the length always follows the PHN mode.
      If _isPHN = True Then
        MyBase.MaxLength = 12
      Else
        MyBase.MaxLength = 25
      End If
    End Set
  End Property

  Public Event PHNCompleted As EventHandler

  ''' <summary>
  ''' PHNCompleted fires when 10 digits pass the check, or in free-text mode whenever the trimmed
  ''' text is longer than 9 characters, so it can fire on each further change.
  ''' </summary>
  Private Sub PHNBox_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
    If _isPHN = True Then
      If Text.Replace(" ", "").Length = 10 AndAlso IsAValidPHN() Then
        RaiseEvent PHNCompleted(Me, New EventArgs)
      End If
    ElseIf Text.Trim.Length > 9 Then
      'any other than PHN mode
      RaiseEvent PHNCompleted(Me, New EventArgs)
    End If
  End Sub

End Class
