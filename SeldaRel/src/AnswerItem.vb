''' <summary>
''' One answer of a SingleChoice or MultipleChoice: a check mark with its caption to the right,
''' laid out and drawn like SCheckBox. Click is raised when Checked changes.
''' </summary>
Public Class AnswerItem
    Inherits ElementBase

    ''' <summary>
    ''' Raised only from the Checked setter and only when the value really changes, so setting the
    ''' same value twice raises it once.
    ''' </summary>
    Public Event Click As EventHandler

    ''' <summary>
    ''' The mark and the caption are separate drawables placed by PerformLayout. Enabled and color
    ''' changes are passed on to them.
    ''' </summary>
    Private ReadOnly _checkMarker As New CheckMaker With {.Enabled = True}
    Private ReadOnly _caption As SfLabel
    ''' <summary>
    ''' Holds the draw mode of the last layout. A different mode forces a new layout, because text
    ''' is measured per mode.
    ''' </summary>
    Private _drawMode As PageElement.DrawModes

    Public Sub New(font As Font, style As CheckMaker.CheckMakerStyles)
        MyBase.New()
        _caption = New SfLabel(font)
        MyBase.Font = font
        _checkMarker.Style = style
        Enabled = True
    End Sub

    Public Property Value As String = String.Empty
    Public Property Score As Short

    Public Property Checked As Boolean
        Get
            Return _checkMarker.Checked
        End Get
        Set(value As Boolean)
            ' The guard means code that assigns the current state raises no Click.
            If _checkMarker.Checked <> value Then
                _checkMarker.Checked = value
                RaiseEvent Click(Me, New EventArgs)
            End If
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return _checkMarker.ReadOnly
        End Get
        Set(value As Boolean)
            _checkMarker.ReadOnly = value
        End Set
    End Property

    Public Property Style As CheckMaker.CheckMakerStyles
        Get
            Return _checkMarker.Style
        End Get
        Set(value As CheckMaker.CheckMakerStyles)
            _checkMarker.Style = value
        End Set
    End Property

    Public Property CaptionVisible As Boolean
        Get
            Return _caption.Visible
        End Get
        Set(value As Boolean)
            _caption.Visible = value
            ' Showing or hiding the caption changes the element's width, so the next Draw lays it
            ' out again.
            LayoutComplete = False
        End Set
    End Property

    Public Overrides Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
            _checkMarker.Enabled = value
        End Set
    End Property

    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Color)
            MyBase.ForeColor = value
            _checkMarker.ForeColor = value
            _caption.ForeColor = value
        End Set
    End Property

    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
            _checkMarker.BackColor = value
            _caption.BackColor = value
        End Set
    End Property

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            _caption.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The mark is a square as high as one text line at Location; the caption follows it.
    ''' </summary>
    Private Sub PerformLayout(canvas As Graphics, mode As PageElement.DrawModes)
        If mode <> _drawMode Then
            _drawMode = mode
            LayoutComplete = False
        End If
        If LayoutComplete Then Exit Sub

        _caption.Font = Font
        _caption.Location = Location
        ' A one-character sample label gives the height of a text line in the current font. That
        ' height sets both sides of the mark.
        Dim sample As New SfLabel(Font) With {.Text = "国"}
        sample.PerformLayout(canvas, mode)
        Dim markSize As Integer = sample.Height
        _checkMarker.Location = Location
        _checkMarker.Size = New Size(markSize, markSize)

        ' Example: X=10, markSize=16, g_ZoomRatio=1.5 puts the caption at 10+16+3=29. A caption 40
        ' wide gives right=69 and a size of 59 by 16.
        Dim right As Integer = X + markSize
        If _caption.Visible AndAlso _caption.Text.Length > 0 Then
            _caption.X = right + CInt(2 * g_ZoomRatio)
            _caption.PerformLayout(canvas, mode)
            right = _caption.X + _caption.Width
        End If
        ' The height is the mark height only, so the caption's height is not taken into account.
        Size = New Size(right - X, markSize)
        LayoutComplete = True
    End Sub

    Public Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
        ' Called on every Draw, but it returns at once while LayoutComplete stays set.
        PerformLayout(canvas, drawMode)
        _checkMarker.Draw(canvas, drawMode)
        _caption.Draw(canvas, drawMode)
    End Sub

    Public Overrides Function HitTest(location As Point) As Boolean
        ' A hidden caption never counts as a hit, even if the point lies within its old bounds.
        Return _checkMarker.HitTest(location) OrElse (_caption.Visible AndAlso _caption.HitTest(location))
    End Function

End Class
