''' <summary>
''' A single-line TextBox that accepts numbers only. Key presses other than digits, "-", ".",
''' Backspace and Escape are dropped, and Escape clears the text. Because the allowed characters can
''' still form non-numbers such as "1-2", OnValidating rejects text that IsNumeric refuses, shows a
''' message and cancels. Otherwise it rewrites the text in CDbl form. MyBase.OnValidating raises
''' Validating first, so the MinValue and MaxValue checks run on the normalized Text. That Text is
''' empty for non-numeric input, which skips the bounds. An empty bound means no limit. The Text
''' setter stores "0" for non-numeric values.
''' </summary>
Public Class NumericBox
    Inherits TextBox

#Region "VARIABLES"

    Private Const ALLOWED_CHARS As String = "0123456789-."

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MyBase.Multiline = False
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim wText As String
        MyBase.OnValidating(e)
        wText = String.Empty
        If Not MyBase.Text Is Nothing Then
            If MyBase.Text.Length > 0 Then
                If IsNumeric(MyBase.Text) Then
                    ' CDbl normalizes the number, so "0042" becomes "42".
                    wText = CDbl(MyBase.Text).ToString
                Else
                    MsgBox("This field ONLY accept numeric input. Please enter again.", MsgBoxStyle.Critical, "Invalid input")
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        If MyBase.Text <> wText Then
            MyBase.Text = wText
        End If
    End Sub

    Public Overrides Property Text() As String
        Get
            Dim wText As String
            If (MyBase.Text Is Nothing) Then
                Return MyBase.Text
            End If
            wText = String.Empty
            If MyBase.Text.Length > 0 Then
                If IsNumeric(MyBase.Text) Then
                    wText = CDbl(MyBase.Text).ToString
                End If
            End If
            Return (wText)
        End Get
        Set(ByVal Value As String)
            If (Value Is Nothing) Then
                MyBase.Text = (Value)
            Else
                If Value.Length = 0 Then
                    MyBase.Text = (Value)
                Else
                    If IsNumeric(Value) Then
                        MyBase.Text = (Value)
                    Else
                        MyBase.Text = "0"
                    End If
                End If
            End If
        End Set
    End Property

    Private Sub NumericBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        e.Handled = False
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Back) Then Exit Sub
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            Me.Text = String.Empty
            Exit Sub
        End If
        If (ALLOWED_CHARS.IndexOf(e.KeyChar.ToString)) < 0 Then
            e.Handled = True
        End If
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property Multiline() As Boolean
        Get
            Return (MyBase.Multiline)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Multiline = False
        End Set
    End Property

    Private _maxValue As String = ""
    Private _minValue As String = ""
    Property MaxValue() As String
        Get
            Return _maxValue
        End Get
        Set(ByVal Value As String)
            If (Value Is Nothing) Then Exit Property
            If (Value.Length > 0) Then
                If (IsNumeric(Value) = False) Then
                    Throw New ArgumentException("This property accept numeric only.")
                End If
            End If
            _maxValue = Value
        End Set
    End Property

    Property MinValue() As String
        Get
            Return _minValue
        End Get
        Set(ByVal Value As String)
            If (Value Is Nothing) Then Exit Property
            If (Value.Length > 0) Then
                If (IsNumeric(Value) = False) Then
                    Throw New ArgumentException("This property accept numeric only.")
                End If
            End If
            _minValue = Value
        End Set
    End Property
    Private Sub NumericBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        If (Text.Length > 0) Then

            If (_minValue.Length > 0) Then
                If (Val(Me.Text) < Val(_minValue)) Then
                    MsgBox(String.Format("A minimum value accepted for this field is {0}. Please enter again.", _minValue), MsgBoxStyle.Critical, "Invalid value")
                    e.Cancel = True
                End If
            End If

            If (_maxValue.Length > 0) Then
                If (Val(Me.Text) > Val(_maxValue)) Then
                    MsgBox(String.Format("A maximum value accepted for this field is {0}. Please enter again.", _maxValue), MsgBoxStyle.Critical, "Invalid value")
                    e.Cancel = True
                End If
            End If
        End If


    End Sub
End Class
