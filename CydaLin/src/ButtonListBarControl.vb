Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A vertical bar of large image buttons, one per item, each ButtonWidth wide and centred in the
''' bar. At most one item is selected; a click selects the item under the mouse and raises
''' ItemClick, and any change of selection raises SelectionChanged.
''' </summary>
Public Class ButtonListBar
    Inherits UserControl

    Const ITEM_PADDING As Integer = 6

    Private _items As ButtonListBarItems
    Private _imageList As ImageList
    Private _toolTip As ToolTip
    Private _buttonWidth As Integer = 96
    Private _hotItem As ButtonListBarItem

    Public Event ItemClick As ItemClickEventHandler
    Public Event SelectionChanged As SelectionChangedEventHandler

    Public Sub New()
        MyBase.New()
        _items = New ButtonListBarItems(Me)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Items() As ButtonListBarItems
        Get
            Return _items
        End Get
    End Property

    Public Property ImageList() As ImageList
        Get
            Return _imageList
        End Get
        Set(ByVal value As ImageList)
            _imageList = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Shows each item's tool tip text while the mouse is over it. With none, no tips show.
    ''' </summary>
    Public Property ToolTip() As ToolTip
        Get
            Return _toolTip
        End Get
        Set(ByVal value As ToolTip)
            _toolTip = value
        End Set
    End Property

    <DefaultValue(96)>
    Public Property ButtonWidth() As Integer
        Get
            Return _buttonWidth
        End Get
        Set(ByVal value As Integer)
            _buttonWidth = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Called by the collection after every change (item is Nothing after a batch). A newly added
    ''' selected item takes the selection from the others.
    ''' </summary>
    Friend Sub OnItemChanged(ByVal item As ButtonListBarItem)
        If item IsNot Nothing AndAlso item.Selected Then
            For Each other As ButtonListBarItem In _items
                If other IsNot item Then other.SetSelected(False)
            Next
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Called by an item whose Selected changes: the others are cleared and SelectionChanged is
    ''' raised with the selected item (Nothing when the selection was cleared).
    ''' </summary>
    Friend Sub OnItemSelected(ByVal item As ButtonListBarItem)
        If item.Selected Then
            For Each other As ButtonListBarItem In _items
                If other IsNot item Then other.SetSelected(False)
            Next
        End If
        Invalidate()
        RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(If(item.Selected, item, Nothing)))
    End Sub

    Private Function ItemHeight() As Integer
        Dim imageHeight As Integer = If(_imageList Is Nothing, 0, _imageList.ImageSize.Height)
        Return imageHeight + Font.Height * 2 + ITEM_PADDING * 2
    End Function

    ''' <summary>
    ''' The item's button, counted from the top of the bar, centred horizontally.
    ''' </summary>
    Private Function GetItemBounds(ByVal index As Integer) As Rectangle
        Dim w As Integer = Math.Min(_buttonWidth, ClientSize.Width)
        Return New Rectangle((ClientSize.Width - w) \ 2, ITEM_PADDING + index * ItemHeight(), w, ItemHeight())
    End Function

    ''' <summary>
    ''' The item under the given client point, or Nothing.
    ''' </summary>
    Private Function HitTest(ByVal pt As Point) As ButtonListBarItem
        For i As Integer = 0 To _items.Count - 1
            If GetItemBounds(i).Contains(pt) Then Return _items(i)
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim item As ButtonListBarItem = HitTest(e.Location)
        If item Is Nothing Then Return
        If e.Button = MouseButtons.Left AndAlso Not item.Selected Then item.Selected = True
        RaiseEvent ItemClick(Me, New ItemClickEventArgs(item))
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim item As ButtonListBarItem = HitTest(e.Location)
        If item IsNot _hotItem Then
            _hotItem = item
            If _toolTip IsNot Nothing Then _toolTip.SetToolTip(Me, If(item Is Nothing, String.Empty, item.ToolTipText))
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hotItem IsNot Nothing Then
            _hotItem = Nothing
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        For i As Integer = 0 To _items.Count - 1
            Dim item As ButtonListBarItem = _items(i)
            Dim r As Rectangle = GetItemBounds(i)
            If item.Selected OrElse item Is _hotItem Then
                Using br As New SolidBrush(If(item.Selected, SystemColors.GradientInactiveCaption, SystemColors.ControlLight))
                    g.FillRectangle(br, r)
                End Using
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            End If
            Dim textTop As Integer = r.Y + ITEM_PADDING
            If _imageList IsNot Nothing AndAlso item.ImageIndex >= 0 AndAlso item.ImageIndex < _imageList.Images.Count Then
                Dim sz As Size = _imageList.ImageSize
                _imageList.Draw(g, r.X + (r.Width - sz.Width) \ 2, textTop, item.ImageIndex)
                textTop += sz.Height
            End If
            Dim textRect As New Rectangle(r.X, textTop, r.Width, r.Bottom - textTop)
            TextRenderer.DrawText(g, item.Text, Font, textRect, ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.Top Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
        Next
    End Sub
End Class

''' <summary>
''' One button of a ButtonListBar: text, image index into the bar's ImageList and tool tip text.
''' </summary>
Public Class ButtonListBarItem
    Implements ICloneable

    Private _text As String = String.Empty
    Private _imageIndex As Integer = -1
    Private _toolTipText As String = String.Empty
    Private _selected As Boolean
    Private _owner As ButtonListBar

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal toolTip As String)
        _text = text
        _imageIndex = imageIndex
        _toolTipText = toolTip
    End Sub

    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
            _owner?.Invalidate()
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return _imageIndex
        End Get
        Set(ByVal value As Integer)
            _imageIndex = value
            _owner?.Invalidate()
        End Set
    End Property

    Public Property ToolTipText() As String
        Get
            Return _toolTipText
        End Get
        Set(ByVal value As String)
            _toolTipText = value
        End Set
    End Property

    ''' <summary>
    ''' Selecting an item clears the bar's other items and raises the bar's SelectionChanged.
    ''' Setting the value it already has does nothing.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal value As Boolean)
            If _selected = value Then Return
            _selected = value
            If _owner IsNot Nothing Then _owner.OnItemSelected(Me)
        End Set
    End Property

    ''' <summary>
    ''' The bar that holds the item; set by the bar's Items collection.
    ''' </summary>
    Public Property Owner() As ButtonListBar
        Get
            Return _owner
        End Get
        Friend Set(ByVal value As ButtonListBar)
            _owner = value
        End Set
    End Property

    Friend Sub SetSelected(ByVal value As Boolean)
        _selected = value
    End Sub

    ''' <summary>
    ''' A copy with no owner.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim item As New ButtonListBarItem(_text, _imageIndex, _toolTipText)
        item._selected = _selected
        Return item
    End Function
End Class

Public Class SelectionChangedEventArgs
    Inherits EventArgs

    Private _item As ButtonListBarItem

    Public Sub New(ByVal item As ButtonListBarItem)
        _item = item
    End Sub

    ''' <summary>
    ''' The item now selected, or Nothing when none is.
    ''' </summary>
    Public ReadOnly Property Item() As ButtonListBarItem
        Get
            Return _item
        End Get
    End Property
End Class

Public Class ItemClickEventArgs
    Inherits EventArgs

    Private _item As ButtonListBarItem

    Public Sub New(ByVal item As ButtonListBarItem)
        _item = item
    End Sub

    Public ReadOnly Property Item() As ButtonListBarItem
        Get
            Return _item
        End Get
    End Property
End Class
