' Lays out and draws a labelled text element: a bold title and a list of body lines, each held in
' its own SfLabel. Setting Title, Description or a font clears LayoutComplete. PerformLlayout then
' repositions the title at X,Y and stacks the body lines beside it, Indent pixels to the right.
' Draw always runs layout first, so callers only need to set properties and call Draw. Height is
' derived from the layout, not set by callers.
Partial Public Class TitledLabel
    Inherits ElementBase

    Private _titleFont As Font
    Private _bodyFont As Font
    Private _fontName As String

    Private _title As SfLabel
    Private _bodyLines As List(Of SfLabel)
    Private _drawMode As PageElement.DrawModes

    Private _IsSelections As Boolean
    Private _Indent As Integer

    Public Sub New()
        BuildFont(Control.DefaultFont)
        _title = New SfLabel(_titleFont)
        _bodyLines = New List(Of SfLabel)
        ' Indent stays at 132 here whatever the base font size is; only the TitleFont setter
        ' scales it.
        Me.Indent = 132
    End Sub
    Public Sub New(ByVal baseFont As Font)
        BuildFont(baseFont)
        _title = New SfLabel(_titleFont)
        _bodyLines = New List(Of SfLabel)
        Me.Indent = 132
    End Sub
    Public Property Title() As String
        Get
            If Not _title Is Nothing Then
                Return _title.Text
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            If Not _title Is Nothing Then
                _title.Text = Value
            End If
            Me.LayoutComplete = False
        End Set
    End Property
    Public Property Description() As String
        Get
            Dim XSb As New System.Text.StringBuilder
            For Each xLabel In _bodyLines
                XSb.AppendLine(xLabel.Text)
            Next
            Return XSb.ToString
        End Get
        Set(ByVal Value As String)
            ' Converts CRLF and bare LF to CR so that every line break becomes a single split
            ' point. For example, "a" CRLF "b" LF "c" yields three body lines.
            While Value.IndexOf(Chr(13) & Chr(10)) >= 0
                Value = Value.Replace(Chr(13) & Chr(10), Chr(13))
            End While
            While Value.IndexOf(Chr(10)) >= 0
                Value = Value.Replace(Chr(10), Chr(13))
            End While
            ' Each line becomes a new label using the body font current at this moment. An empty
            ' string still produces one empty label.
            _bodyLines.Clear()
            Dim xLines() As String = Value.Split(Chr(13))
            Dim xCount As Integer = xLines.Count - 1
            For i As Integer = 0 To xCount
                Dim xLabel As New SfLabel(_bodyFont)
                xLabel.Text = xLines(i)
                xLabel.MultipleLine = True
                xLabel.AutoSize = True
                xLabel.FixedWidth = True
                _bodyLines.Add(xLabel)
            Next
            Me.LayoutComplete = False
        End Set
    End Property
    Public Property IsSelections As Boolean
        Get
            Return _IsSelections
        End Get
        Set(ByVal value As Boolean)
            _IsSelections = value
        End Set
    End Property
    Public Property BodyFont() As Font
        Get
            Return _bodyFont
        End Get
        Set(ByVal Value As Font)
            _bodyFont = Value
            For Each xLabel In _bodyLines
                xLabel.Font = _bodyFont
            Next
            LayoutComplete = False
        End Set
    End Property
    Public Property TitleFont() As Font
        Get
            Return _titleFont
        End Get
        Set(ByVal Value As Font)
            _titleFont = Value
            _title.Font = _titleFont
            ' Indent scales from 132 pixels at 12 points, so a 9-point title gives 9/12*132 = 99.
            ' This overwrites any Indent set earlier.
            Dim xScaleFactor As Single = Value.Size / 12
            Indent = CInt(xScaleFactor * 132)
            LayoutComplete = False
        End Set
    End Property
    Public Property Indent As Integer
        Get
            Return _Indent
        End Get
        Set(ByVal value As Integer)
            _Indent = value
        End Set
    End Property
    Private Sub BuildFont(ByVal font As System.Drawing.Font)
        ' Under any culture whose name starts with "zh-", the base font's face is replaced by
        ' SimSun while its size is kept.
        If System.Threading.Thread.CurrentThread.CurrentCulture.Name.ToLower.StartsWith("zh-") Then
            _fontName = "SimSun"
        Else
            _fontName = font.Name
        End If
        _titleFont = New Font(_fontName, font.Size, FontStyle.Bold)
        _bodyFont = New Font(_fontName, font.Size)
    End Sub
    ''' <summary>
    ''' Measures the title at its natural, unwrapped width using the draw mode from the last layout.
    ''' It does not clear LayoutComplete.
    ''' </summary>
    Public Function GetTitleAreaWidth(ByVal canvas As Graphics) As Integer
        _title.FixedWidth = False
        _title.AutoSize = True
        _title.PerformLayout(canvas, _drawMode)
        Return _title.Width
    End Function
    Public Sub PerformLlayout(ByVal canvas As Graphics, ByVal drawMode As PageElement.DrawModes)
        ' Widths below 320 are raised to 320 before layout, and the layout is forced to rerun.
        If Me.Width < 320 Then
            Me.Width = 320
            LayoutComplete = False
        End If
        If _drawMode <> drawMode Then
            _drawMode = drawMode
            LayoutComplete = False
        End If
        If Not Me.LayoutComplete Then
            Me._title.X = Me.X
            Me._title.Y = Me.Y
            _title.FixedWidth = False
            _title.AutoSize = True
            _title.PerformLayout(canvas, drawMode)

            Dim XX As Integer = X
            Dim xHeight As Integer = _title.Height + 3
            ' Body lines start at X when the title is empty and at X+Indent when it is not, with
            ' their tops level with the title.
            If _title.Text.Length > 0 Then
                XX = XX + (Indent)
            End If
            Dim xY As Integer = Y
            ' Indent is subtracted even when the title is empty, and the result is floored at 100.
            ' For example, a width of 320 with an indent of 132 gives 188.
            Dim xW As Integer = Width - (Indent)
            If xW < 100 Then
                xW = 100
            End If
            If _bodyLines.Count > 0 Then
                For Each xLabel In _bodyLines
                    xLabel.X = XX
                    xLabel.Y = xY
                    xLabel.Width = xW
                    xLabel.FixedWidth = True
                    xLabel.PerformLayout(canvas, drawMode)
                    ' Each body line is placed 3 pixels below the previous one, after its own
                    ' wrapped height is known.
                    xY = xY + (xLabel.Height + 3)
                Next
            End If
            ' Height is the larger of the title height plus 3 and the stacked body height. For
            ' example, a 17-pixel title gives 20, while two 15-pixel lines give 36, so 36 is used.
            If xY - Y > xHeight Then
                xHeight = xY - Y
            End If
            Me.Height = xHeight
            Me.LayoutComplete = True
        End If
    End Sub
    Public Sub Draw(ByVal canvas As Graphics, ByVal drawMode As PageElement.DrawModes)
        PerformLlayout(canvas, drawMode)
        ' A transparent BackColor skips the fill, leaving whatever is already on the canvas
        ' visible.
        If Me.BackColor <> Drawing.Color.Transparent Then
            Using xBrush As New SolidBrush(Me.BackColor)
                canvas.FillRectangle(xBrush, New RectangleF(X, Y, Width, Height))
            End Using
        End If
        If _title.Text.Length > 0 Then
            _title.Draw(canvas, drawMode)
        End If
        ' Body lines are drawn even when the title is empty.
        For Each xLabel In _bodyLines
            xLabel.Draw(canvas, drawMode)
        Next
    End Sub
End Class
