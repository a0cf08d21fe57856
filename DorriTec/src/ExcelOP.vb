''' <summary>
''' Shared helpers format a rectangular block of a late-bound worksheet, given its row and column
''' corners, either by bolding it or by merging it with the given alignments.
''' </summary>
Public Class ExcelOP
    Public Shared Sub BoldCells(xWs As Object, startRow As Integer, startColumn As Integer, endRow As Integer, endColumn As Integer)
        xWs.Range(xWs.Cells(startRow, startColumn), xWs.Cells(endRow, endColumn)).Font.Bold = True
    End Sub

    Public Shared Sub MergeCells(xWs As Object, ByRef startRow As Integer, startColumn As Integer, endRow As Integer, endColumn As Integer, hAlign As Object, vAlign As Object)
        Dim xRange As Object

        ' The Range spans both corner cells and is merged, then aligned as a single cell.
        xRange = xWs.Range(xWs.Cells(startRow, startColumn), xWs.Cells(endRow, endColumn))
        With xRange
            .MergeCells = True
            .HorizontalAlignment = hAlign
            .VerticalAlignment = vAlign
        End With

        xRange = Nothing
    End Sub
End Class
