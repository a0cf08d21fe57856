''' <summary>
''' TaskPanel's pane for the lab data, other documents and search buttons. TaskPanel sizes it to
''' the clinic document tree and shows it in the tree's place; nothing is listed in it.
''' </summary>
Friend Class OtherDocGroupPanel
    Inherits UserControl
End Class
