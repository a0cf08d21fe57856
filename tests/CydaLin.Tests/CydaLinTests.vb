Imports System.Reflection
Imports Xunit
Imports CydaLin

Public Class CydaLinTests

    <Fact>
    Public Sub ButtonListBarSelectsAnItemAndRaisesSelectionChanged()
        ' The bar is 110 pixels wide, so the click at x 55, y 20 further down lands in the middle
        ' of the top button.
        Dim bar As New ButtonListBar() With {.Size = New Size(110, 600)}
        Dim changes As New List(Of ButtonListBarItem)
        Dim clicks As New List(Of ButtonListBarItem)
        AddHandler bar.SelectionChanged, Sub(s, e) changes.Add(e.Item)
        AddHandler bar.ItemClick, Sub(s, e) clicks.Add(e.Item)
        ' As the main window fills it: slots left Nothing are skipped.
        bar.Items.Add({New ButtonListBarItem("Patients", 7, "Find patients"), New ButtonListBarItem("Reports", 0, "Run reports"),
                       New ButtonListBarItem("Q&A", 8, "Questions"), Nothing, New ButtonListBarItem("Event Log", 5, "Audit log")})
        ' Five entries were given. The Nothing slot is skipped, leaving four items.
        Assert.Equal(4, bar.Items.Count)
        Assert.Same(bar, bar.Items(3).Owner)

        bar.Items(2).Selected = True
        ' Selecting an item that is already selected raises no second SelectionChanged.
        bar.Items(2).Selected = True
        Assert.Equal({bar.Items(2)}, changes)

        ' A click on the top button selects it instead.
        Using f As New Form()
            f.Controls.Add(bar)
            f.Show()
            ' OnMouseUp is protected, so it is invoked by reflection on a shown form to simulate
            ' the click.
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bar, {New MouseEventArgs(MouseButtons.Left, 1, 55, 20, 0)})
        End Using
        Assert.Equal({bar.Items(0)}, clicks)
        ' Selecting item 0 clears item 2, and this gives one more change event.
        Assert.Equal({bar.Items(2), bar.Items(0)}, changes)
        Assert.True(bar.Items(0).Selected)
        Assert.False(bar.Items(2).Selected)

        ' A copy keeps the item but belongs to no bar.
        Dim copy = CType(bar.Items(0).Clone(), ButtonListBarItem)
        Assert.Equal("Patients", copy.Text)
        Assert.Null(copy.Owner)
    End Sub
End Class
