Public Class EraseTests
    Private Function Line(ByVal y As Integer) As Point()
        Return Enumerable.Range(0, 21).Select(Function(i) New Point(67 + i * 22, y)).ToArray()
    End Function

    <Fact>
    Sub EraserSplitsTheStrokesItCrosses()
        Dim f = StartMainForm()
        Drag(f.panelMain, Line(48))
        Drag(f.panelMain, Line(148))
        f.tsBtnEraser.PerformClick()
        Drag(f.panelMain, Enumerable.Range(0, 31).Select(Function(i) New Point(267, 8 + i * 10)).ToArray())
        ' Both strokes are cut in two around x = 267; the eraser stroke itself is not kept.
        Assert.Equal(4, Marks(f).Count)
        For Each m In Marks(f)
            For Each p As Point In m.pts
                Assert.True(p.X <= 255 OrElse p.X >= 279, p.ToString)
            Next
        Next
        Assert.True(f.tsBtnEraser.Checked)
        f.Dispose()
    End Sub

    <Fact>
    Sub CircleEraseRemovesWhatLiesInsideTheLoop()
        Dim f = StartMainForm()
        Drag(f.panelMain, Line(100))
        f.tsBtnEraser.PerformClick()
        Drag(f.panelMain, New Point(200, 20), New Point(300, 20), New Point(300, 200), New Point(200, 200), New Point(200, 21))
        ' The loop's own path cuts the stroke where it crosses it.
        Assert.Equal(3, Marks(f).Count)
        ' A click without moving erases inside the loop.
        Click(f.panelMain, New Point(400, 300))
        Assert.Equal(2, Marks(f).Count)
        Dim left As List(Of Point) = Marks(f)(0).pts, right As List(Of Point) = Marks(f)(1).pts
        Assert.True(left.Last().X <= 200)
        Assert.True(right.First().X >= 300)
        f.Dispose()
    End Sub

    <Fact>
    Sub IntersectionsKeepThePartsOutsideTheRegion()
        Dim reg As New Region(New Rectangle(100, 0, 50, 50))
        ' A stroke through the region is cut where it enters and leaves.
        Dim pieces = CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(0, 10), New Point(300, 10)}, reg, 1)
        Assert.Equal(2, pieces.Count)
        Assert.Equal(New Point(0, 10), pieces(0).First())
        Assert.InRange(pieces(0).Last().X, 98, 101)
        Assert.InRange(pieces(1).First().X, 149, 152)
        Assert.Equal(New Point(300, 10), pieces(1).Last())
        ' A stroke that ends inside leaves an empty last piece.
        pieces = CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(0, 10), New Point(120, 10)}, reg, 1)
        Assert.Equal(0, pieces.Last().Count)
        ' A single point inside gives one empty piece, one outside keeps it.
        Assert.Equal(0, CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(120, 10)}, reg, 1)(0).Count)
        Assert.Equal(1, CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(20, 10)}, reg, 1)(0).Count)
        ' A stroke that misses the region stays whole.
        pieces = CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(0, 100), New Point(300, 100)}, reg, 1)
        Assert.Equal(1, pieces.Count)
        Assert.Equal(2, pieces(0).Count)
        ' A point the stroke passes twice is cut at its second pass, keeping the points before it.
        pieces = CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(50, 10), New Point(0, 10), New Point(50, 10), New Point(300, 10)}, reg, 1)
        Assert.Equal(New Point(0, 10), pieces(0)(1))
        ' Leaving a U-shaped region towards a point already passed drops the points inside.
        Dim u As New Region(New Rectangle(100, 0, 30, 100))
        u.Union(New Rectangle(100, 70, 100, 30))
        u.Union(New Rectangle(170, 0, 30, 100))
        pieces = CalculateIntersection.calculateIntersections(New List(Of Point) From {New Point(0, 10), New Point(115, 10), New Point(115, 85), New Point(185, 85), New Point(185, 10), New Point(115, 10), New Point(0, 10)}, u, 1)
        Assert.Equal(2, pieces(1).Count)
    End Sub
End Class
