Imports System.Globalization

Public Class NumericTextBox
    Inherits TextBox

    Public Sub New()
        MyBase.New()
    End Sub

    ' Filter keys in OnKeyPress
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' Get numeric separators from current culture
        Dim nfi = CultureInfo.CurrentCulture.NumberFormat
        Dim decimalSeparator = nfi.NumberDecimalSeparator
        Dim groupSeparator = nfi.NumberGroupSeparator
        Dim negativeSign = nfi.NegativeSign
        ' Cultures that group with a non-breaking space accept an ordinary space instead, since
        ' that is what keyboards send.
        If groupSeparator = Convert.ToChar(160).ToString Then
            groupSeparator = " "
        End If

        ' Get current input.
        Dim keyInput As String = e.KeyChar.ToString
        ' Only keystrokes are filtered. Pasted text and separator positions are not checked, so
        ' text such as "1-2" can still reach the parse properties.
        If Char.IsDigit(e.KeyChar) Then
            ' Digits are OK
        ElseIf keyInput.Equals(decimalSeparator) OrElse keyInput.Equals(groupSeparator) _
           OrElse keyInput.Equals(negativeSign) Then
            ' Decimal and negative separator are also OK
        ElseIf e.KeyChar = vbBack Then
            ' Backspace key is OK
            ' Else if Space key is OK and set
        ElseIf Not (SpaceOK AndAlso e.KeyChar = Chr(32)) Then
            ' Swallow this invalid key
            e.Handled = True
        End If
    End Sub

    ' Add read only properties that return values as other numeric types
    Public ReadOnly Property IntValue() As Integer
        Get
            ' Integer.Parse rejects group and decimal separators, so "1,000" throws even though
            ' those keys are accepted.
            Return Integer.Parse(Text)
        End Get
    End Property

    Public ReadOnly Property DecimalValue() As Decimal
        Get
            ' Decimal.Parse accepts current-culture group separators and a decimal point.
            Return Decimal.Parse(Text)
        End Get
    End Property

    Private SpaceOK As Boolean = False

    Public Property AllowSpace As Boolean
        Get
            Return SpaceOK
        End Get
        Set(ByVal Value As Boolean)
            SpaceOK = Value
        End Set
    End Property
End Class
