' A single-line text box that turns the digits it holds into "(nnn) nnn-nnnn", with any extra
' digits appended after " x". Both the Text setter and validation go through FormatPhoneNo, which
' first reduces input to digits with GetUnmaskedPhoneNo. Validation asks for confirmation when the
' formatted result is short.
Imports System.ComponentModel


Public Class PhoneBox
  Inherits System.Windows.Forms.TextBox


  ''' <summary>
  ''' The letters e, t and x let the user type an extension marker, and the key check lowercases
  ''' first so capitals pass too. Formatting later drops every non-digit.
  ''' </summary>
  Const PHONE_CHARS As String = "0123456789() -etx"
  Const MAX_LENGTH As Integer = 25

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    MyBase.MaxLength = MAX_LENGTH
    MyBase.Multiline = False

  End Sub

  Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
    MyBase.OnValidating(e)

    Dim formatted As String = FormatPhoneNo(MyBase.Text)

    ' Formatted text reaches 11 characters at 7 digits, e.g. "(123) 456-7", so the prompt appears
    ' for shorter entries such as "12345", shown as "(123) 45".
    If (formatted.Length > 0 And formatted.Length < 11) Then  'ext is optional
      If MsgBox("Are you sure this is the right phone number?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Invalid phone number") <> MsgBoxResult.Yes Then
        e.Cancel = True
        Exit Sub
      End If
    End If
    ' Assigns through MyBase so an already formatted value is not run through the Text setter
    ' again.
    If Me.Text <> formatted Then MyBase.Text = formatted
  End Sub

  Public Overrides Property Text() As String
    Get
      Return MyBase.Text

    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        MyBase.Text = value
        Exit Property
      End If

      Dim formattedstring As String = FormatPhoneNo(value)
      If MyBase.Text <> formattedstring Then MyBase.Text = formattedstring
    End Set
  End Property


  <Browsable(False)>
  Public Overloads Overrides Property MaxLength As Integer
    Get
      Return MyBase.MaxLength
    End Get
    Set(ByVal value As Integer)
      ' Any assigned value is replaced by the fixed 25.
      MyBase.MaxLength = MAX_LENGTH
    End Set
  End Property

  Private Sub ucPhone_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    e.Handled = False

    If e.KeyChar = vbBack Then
      e.Handled = False
      Exit Sub
    End If

    If e.KeyChar = ChrW(Keys.Escape) Then
      Me.Text = String.Empty
      e.Handled = False
      Exit Sub
    End If

    If PHONE_CHARS.IndexOf(e.KeyChar.ToString.ToLower) < 0 Then
      e.Handled = True
    End If
  End Sub

  <Browsable(False)>
  Public Overrides Property Multiline() As Boolean
    Get
      Return (MyBase.Multiline)
    End Get
    Set(value As Boolean)
      MyBase.Multiline = False
    End Set
  End Property

  ''' <summary>
  ''' Leading zeros are skipped because the first kept digit must be 1 to 9; after that every digit
  ''' is kept and all other characters are dropped.
  ''' </summary>
  Private Function GetUnmaskedPhoneNo(ByVal phoneNo As String) As String
    Dim smore As String = String.Empty
    For Each [cchar] As Char In phoneNo.ToCharArray
      If smore.Length = 0 Then
        ' first one is 1-9
        If [cchar] > "0" And [cchar] <= "9" Then smore = smore & [cchar]
      Else
        If [cchar] >= "0" And [cchar] <= "9" Then smore = smore & [cchar]
      End If
    Next
    Return smore
  End Function

  ''' <summary>
  ''' Example: "604-555-1234 ext 7" yields "60455512347", more than 10 digits, giving "(604)
  ''' 555-1234 x7". Three or fewer digits return the input unchanged, not stripped.
  ''' </summary>
  Private Function FormatPhoneNo(ByVal phoneNo As String) As String
    Dim smore As String = GetUnmaskedPhoneNo(phoneNo)

    If smore.Length > 3 Then
      If smore.Length > 6 Then
        ' has more than 6 digits : (nnn) nnn-nnnn
        If smore.Length > 10 Then
          FormatPhoneNo = "(" & smore.Substring(0, 3) & ") " & smore.Substring(3, 3) & "-" & smore.Substring(6, 4) & " x" & smore.Substring(10, smore.Length - 10)
        Else
          FormatPhoneNo = "(" & smore.Substring(0, 3) & ") " & smore.Substring(3, 3) & "-" & smore.Substring(6, smore.Length - 6)
        End If
      Else
        ' only 4 - 6 digits : (nnn) nnn
        FormatPhoneNo = "(" & smore.Substring(0, 3) & ") " & smore.Substring(3, smore.Length - 3)
      End If

    Else
      Return phoneNo
    End If


  End Function

End Class
