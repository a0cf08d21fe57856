''' <summary>
''' Keeps the items of a ButtonListBar and reports changes back to it. Each path that puts an item
''' in sets its Owner to the bar, then calls the bar's OnItemChanged with the one item affected, or
''' with Nothing after a batch, remove, clear or replace. The delegates give the item-click and
''' selection-changed event signatures.
''' </summary>
Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemClickEventArgs)
Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

Public Class ButtonListBarItems : Inherits CollectionBase

    Private m_owner As ButtonListBar = Nothing
    ''' <summary>
    ''' Writes go straight to InnerList, which skips CollectionBase's insert hooks, so the owner and
    ''' the notice are handled here instead.
    ''' </summary>
    Public Sub Add(ByVal item As ButtonListBarItem)
        item.Owner = Me.m_owner
        Me.InnerList.Add(item)
        Me.m_owner.OnItemChanged(item)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Nothing entries are skipped, and the bar is notified once, with Nothing, after the whole
    ''' batch.
    ''' </summary>
    Public Sub Add(ByVal items() As ButtonListBarItem)
        Dim item As ButtonListBarItem
        For Each item In items
            If item Is Nothing = False Then
                item.Owner = Me.m_owner
                Me.InnerList.Add(item)
            End If
        Next
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal item As ButtonListBarItem)
        item.Owner = Me.m_owner
        Me.InnerList.Insert(index, item)
        Me.m_owner.OnItemChanged(item)
        Exit Sub
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As ButtonListBarItem
        Get
            Return DirectCast(Me.InnerList.Item(index), ButtonListBarItem)
        End Get
    End Property

    Public Sub New(ByVal owner As ButtonListBar)
        MyBase.New()
        Me.m_owner = owner
        Exit Sub
    End Sub
    Public Sub New(ByVal owner As ButtonListBar, ByVal items() As ButtonListBarItem)
        Me.New(owner)
        Dim item As ButtonListBarItem
        For Each item In items
            If item Is Nothing = False Then
                item.Owner = Me.m_owner
                Me.InnerList.Add(item)
            End If
        Next
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Each source item is cloned, so the copies take this owner while the source collection's
    ''' items keep theirs.
    ''' </summary>
    Public Sub New(ByVal owner As ButtonListBar, ByVal items As ButtonListBarItems)
        Me.New(owner)
        Dim item As ButtonListBarItem
        For Each item In items
            item = DirectCast(item.Clone(), ButtonListBarItem)
            item.Owner = Me.m_owner
            Me.InnerList.Add(item)
        Next
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' These hooks run only for changes made through CollectionBase's List view, such as RemoveAt,
    ''' Clear or IList calls, not through InnerList.
    ''' </summary>
    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemoveComplete(index, value)
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub
    Protected Overrides Sub OnClearComplete()
        MyBase.OnClearComplete()
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Reached by IList.Add or IList.Insert, which bypass the typed Add and Insert, so the owner is
    ''' set here too.
    ''' </summary>
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)
        Dim item As ButtonListBarItem = DirectCast(value, ButtonListBarItem)
        item.Owner = Me.m_owner
        Me.m_owner.OnItemChanged(item)
        Exit Sub
    End Sub
    ''' <summary>
    ''' The replaced item's Owner is left unchanged.
    ''' </summary>
    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        MyBase.OnSetComplete(index, oldValue, newValue)
        DirectCast(newValue, ButtonListBarItem).Owner = Me.m_owner
        Me.m_owner.OnItemChanged(Nothing)
        Exit Sub
    End Sub

End Class
