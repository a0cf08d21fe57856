''' <summary>
''' Renders a clickable button that draws one of four built-in icons and a caption on a background
''' colour chosen from two flags: whether the mouse is over it and whether it is selected. The mouse
''' handlers and the property setters only change state and call Invalidate, and the Paint handler
''' redraws from that state. A click raises ButtonClick and then marks the button selected.
''' </summary>
Friend Class ImageButton

    Public Enum ImageButtonImages
        MedicalRecord
        LabData
        OtherDoc
        Search
    End Enum

    Private _active As Boolean = False
    ''' <summary>
    ''' This event is fired when the user clicks the control.
    ''' </summary>
    Public Event ButtonClick As EventHandler
    ''' <summary>
    ''' Raise a ButtonClick event when the user clicks the control.
    ''' </summary>
    Private Sub ImageButton_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' The event is raised before IsSelected is set, so handlers still see the old selection
        ' state. Nothing here ever clears the selection; it stays selected until IsSelected is set
        ' to False from outside.
        RaiseEvent ButtonClick(Me, e)
        Me.IsSelected = True
    End Sub

    Private Sub ImageButton_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter
        ' This flag records that the mouse is over the control, and Paint uses it to choose the
        ' hover colours.
        _active = True
        Me.Invalidate()
    End Sub

    Private Sub ImageButton_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        _active = False
        Me.Invalidate()
    End Sub
    Private _activeSelectedColor As Color = Color.FromArgb(255, 233, 136, 19)
    Private _inactiveSelectedColor As Color = Color.FromArgb(255, 243, 181, 71)
    Private _activeUnselectedColor As Color = Color.FromArgb(255, 250, 217, 142)

    Private _inactiveUnselectedColor As Color = Color.FromArgb(255, 156, 189, 235)

    Private Sub ImageButton_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim bkcolor As Color
        ' Hover and selection give four combinations, and each has its own colour field.
        If _active Then
            If _isSelected Then
                bkcolor = _activeSelectedColor
            Else
                bkcolor = _activeUnselectedColor
            End If
        Else
            If _isSelected Then
                bkcolor = _inactiveSelectedColor
            Else
                bkcolor = _inactiveUnselectedColor
            End If

        End If

        e.Graphics.Clear(bkcolor)
        Dim ptImage As Image
        Select Case _imageIndex
            Case ImageButtonImages.LabData
                ptImage = My.Resources.lab_report
            Case ImageButtonImages.OtherDoc
                ptImage = My.Resources.other_folder
            Case ImageButtonImages.Search
                ptImage = My.Resources.search
            ' MedicalRecord and any value outside the enum both fall through to this branch.
            Case Else
                ptImage = My.Resources.medical_record
        End Select
        ' Dividing with / gives a Double that is rounded when assigned to an Integer. A height of
        ' 30 gives y = 3, and a height of 33 gives 4.5, which rounds to 4.
        Dim y As Integer = (Me.Height - 24) / 2
        e.Graphics.DrawImage(ptImage, 3, y)
        ' The image fetched from My.Resources is released once it is drawn; the next paint fetches
        ' it again.
        ptImage.Dispose()
        Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding
        Dim labelRect As Rectangle = Me.ClientRectangle
        ' The text area starts 36 pixels in, clear of the icon drawn at x = 3, and narrows by the
        ' same amount so that it still ends at the right edge.
        labelRect.Offset(36, 0)
        labelRect.Width -= 36
        TextRenderer.DrawText(e.Graphics, Me.Caption, Me.Font, labelRect, Me.ForeColor, bkcolor, flags)
    End Sub

    Private _caption As String = ""

    ''' <summary>
    ''' Get or set the caption of the control.
    ''' </summary>
    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            ' Storing an empty string in place of Nothing means Paint always receives a non-null
            ' caption.
            If value Is Nothing Then
                _caption = ""
            Else
                _caption = value
            End If
            Me.Invalidate()
        End Set
    End Property

    Private _isSelected As Boolean
    ''' <summary>
    ''' Determine whether the control is selected or not.
    ''' </summary>
    Public Property IsSelected As Boolean
        Get
            Return _isSelected
        End Get
        Set(value As Boolean)
            _isSelected = value
            Me.Invalidate()
        End Set
    End Property

    Private _imageIndex As ImageButtonImages
    ''' <summary>
    ''' Get or set the image index to be displayed along with the caption.
    ''' </summary>
    Public Property ImageIndex As ImageButtonImages
        Get
            Return _imageIndex
        End Get
        Set(value As ImageButtonImages)
            _imageIndex = value
            Me.Invalidate()
        End Set
    End Property

End Class
