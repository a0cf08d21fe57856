''' <summary>
''' Shows up to two caption and value pairs, each on its own label, and sizes itself to fit them.
''' Every property setter stores its value and then calls PopulateControls. That method rewrites the
''' four label texts, repositions the labels and recomputes the control's width and height, so any
''' change takes effect at once. The string setters turn Nothing into an empty string, which
''' PopulateControls relies on when it reads Length.
''' </summary>
Public Class PropDesc
    ''' <summary>
    ''' The most characters of each value that are shown before the value is truncated.
    ''' </summary>
    Private _maxLength As Integer = 50
    Private _showTitle As Boolean
    Private _title1 As String = ""
    Private _title2 As String = ""
    Private _value1 As String = ""
    Private _value2 As String = ""


#Region "--- properties ----"
    <System.ComponentModel.DefaultValue(GetType(Int32), "50")> _
    Public Property MaxLength() As Integer
        Get
            Return _maxLength
        End Get
        Set(ByVal value As Integer)
            ' Only 11 through 254 are accepted. Any other value, including 10 and 255, is ignored,
            ' but the layout is still refreshed.
            If value > 10 And value < 255 Then
                _maxLength = value
            End If
            Call Me.PopulateControls()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property ShowTitle() As Boolean
        Get
            Return _showTitle
        End Get
        Set(ByVal value As Boolean)
            _showTitle = value
            Call Me.PopulateControls()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property Title1() As String
        Get
            Return _title1
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _title1 = ""
            Else
                _title1 = value
            End If
            Call Me.PopulateControls()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property Title2() As String
        Get
            Return _title2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _title2 = ""
            Else
                _title2 = value
            End If
            Call Me.PopulateControls()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property Value1() As String
        Get
            Return _value1
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _value1 = ""
            Else
                _value1 = value
            End If
            Call Me.PopulateControls()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property Value2() As String
        Get
            Return _value2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _value2 = ""
            Else
                _value2 = value
            End If
            Call Me.PopulateControls()
        End Set
    End Property
#End Region

    Private Sub PopulateControls()
        ' Layout is suspended while the labels change text and position and is resumed at the end,
        ' so the control lays out once.
        Me.SuspendLayout()

        ' Titles show only when ShowTitle is True. A non-empty title gets a trailing colon unless
        ' it already ends with one, so "Name" and "Name:" both display as "Name:".
        If Me.ShowTitle Then
            '--- title 1 ----
            If _title1.Length = 0 Then
                lblTitle1.Text = ""
            ElseIf _title1.EndsWith(":") Then
                lblTitle1.Text = _title1
            Else
                lblTitle1.Text = _title1 & ":"
            End If
            '--- title 2 ----
            If _title2.Length = 0 Then
                lblTitle2.Text = ""
            ElseIf _title2.EndsWith(":") Then
                lblTitle2.Text = _title2
            Else
                lblTitle2.Text = _title2 & ":"
            End If
        Else
            lblTitle1.Text = ""
            lblTitle2.Text = ""
        End If

        '--- value 1 ----
        If _value1.Length > _maxLength Then
            ' A value longer than MaxLength is cut to MaxLength characters plus "...". With the
            ' default of 50, a 60-character value shows as 53 characters.
            lblValue1.Text = _value1.Substring(0, _maxLength) & "..."
        Else
            lblValue1.Text = _value1
        End If

        '--- value 2 ----
        If _value2.Length > _maxLength Then
            lblValue2.Text = _value2.Substring(0, _maxLength) & "..."
        Else
            lblValue2.Text = _value2
        End If

        Dim leftPos As Integer
        ' With no titles, the values sit 3 pixels from the left, and the width is 3 plus the wider
        ' value label plus 3.
        If lblTitle1.Text.Length = 0 And lblTitle2.Text.Length = 0 Then
            leftPos = 3
            lblValue1.Left = leftPos
            lblValue2.Left = leftPos
            leftPos += (Math.Max(lblValue1.Width, lblValue2.Width) + 3)
            Me.Width = leftPos
        Else
            ' Titles are right-aligned against a shared edge. With title widths 40 and 55 the edge
            ' is at 58, so the titles start at 18 and 3, and both values start at 59, one pixel
            ' past the edge.
            leftPos = Math.Max(lblTitle1.Width, lblTitle2.Width) + 3

            lblTitle1.Left = leftPos - lblTitle1.Width
            lblTitle2.Left = leftPos - lblTitle2.Width
            leftPos += 1

            lblValue1.Left = leftPos
            lblValue2.Left = leftPos
            leftPos += (Math.Max(lblValue1.Width, lblValue2.Width) + 3)
            Me.Width = leftPos
        End If

        '--- height ----
        Dim ht As Integer = lblValue2.Top + lblValue2.Height + 3
        ' The height ends 3 pixels below the second value label. It is assigned only when it
        ' differs, which avoids a needless resize.
        If Me.Height <> ht Then
            Me.Height = ht
        End If

        Me.ResumeLayout()
    End Sub
End Class
