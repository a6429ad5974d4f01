Public Class PageTests
    Private Shared Function Numbers(ByVal f As formMain) As String
        Dim pages = GetField(f, "pages")
        Dim s = ""
        For i = 0 To pages.Count - 1
            Assert.Equal(i, pages(i).number)
            Assert.Equal(i, pages(i).icon.number)
            Assert.Contains(CType(pages(i).icon, Control), f.panelPages.Controls.Cast(Of Control)())
            s &= pages(i).marks.Count
        Next
        Assert.Equal(pages.Count, f.panelPages.Controls.Count)
        Return s
    End Function

    <Fact>
    Sub BackgroundsArePerPageWithACheckAtTheCurrentOne()
        Dim f = StartMainForm()
        f.tsBkgdPolar.PerformClick()
        Assert.True(f.tsBkgdPolar.Checked)
        Assert.False(f.tsBkgdWhite.Checked)
        Assert.Same(GetField(f, "polarBrush"), GetField(f, "currPage").background)
        ' A new page takes the current page's background.
        f.tsBtnPageNew.PerformClick()
        Assert.Same(GetField(f, "polarBrush"), GetField(f, "currPage").background)
        f.tsBkgdBlackGrid.PerformClick()
        Dim thumb As Bitmap = GetField(f, "currPage").thumbnail
        Assert.Equal(Color.Black.ToArgb, thumb.GetPixel(50, thumb.Height - 5).ToArgb)
        CallPrivate(f, "pageSwitch", 0)
        Assert.True(f.tsBkgdPolar.Checked)
        Assert.False(f.tsBkgdBlackGrid.Checked)
        For Each item In {f.tsBkgdWhite, f.tsBkgdBlack, f.tsBkgdGrid, f.tsBkgdIsometric}
            item.PerformClick()
            Assert.True(item.Checked)
        Next
        f.Dispose()
    End Sub

    <Fact>
    Sub NewSwitchMoveAndDeleteKeepNumbersAndThumbnailsInStep()
        Dim f = StartMainForm()
        Drag(f.panelMain, New Point(10, 10), New Point(50, 50))
        f.tsBtnPageNew.PerformClick()
        Drag(f.panelMain, New Point(10, 10), New Point(50, 50))
        Drag(f.panelMain, New Point(10, 60), New Point(50, 90))
        f.tsBtnPageNew.PerformClick()
        Assert.Equal("120", Numbers(f))
        ' New pages go right after the current one.
        CallPrivate(f, "pageSwitch", 0)
        f.tsBtnPageNew.PerformClick()
        Assert.Equal("1020", Numbers(f))
        Assert.Equal(1, GetField(f, "currPage").number)
        ' A click on a thumbnail switches to its page.
        Dim pages = GetField(f, "pages")
        Raise(pages(2).icon, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Same(pages(2), GetField(f, "currPage"))
        ' Up and down, not past the ends.
        f.tsBtnPageMoveup.PerformClick()
        Assert.Equal("1200", Numbers(f))
        f.tsBtnPageMoveup.PerformClick()
        f.tsBtnPageMoveup.PerformClick()
        Assert.Equal("2100", Numbers(f))
        Assert.Equal(0, GetField(f, "currPage").number)
        f.tsBtnPageMovedown.PerformClick()
        Assert.Equal("1200", Numbers(f))
        ' Delete takes the page and its own thumbnail away.
        CallPrivate(f, "pageSwitch", 2)
        f.tsBtnPageDelete.PerformClick()
        Assert.Equal("120", Numbers(f))
        Dim thumbs = f.panelPages.Controls.Cast(Of Control)().OrderBy(Function(c) c.Top).ToList()
        For i = 0 To pages.Count - 1
            Assert.Same(pages(i).icon, thumbs(i))
        Next
        f.tsBtnPageDelete.PerformClick()
        f.tsBtnPageDelete.PerformClick()
        f.tsBtnPageDelete.PerformClick()
        ' Deleting the last page leaves a fresh blank one.
        Assert.Equal("0", Numbers(f))
        f.Dispose()
    End Sub

    <Fact>
    Sub ClearAllAsksAndEmptiesThePageOnlyOnYes()
        Dim f = StartMainForm()
        Drag(f.panelMain, New Point(10, 10), New Point(50, 50))
        AnswerNextDialog(DialogResult.No)
        f.tsBtnClearall.PerformClick()
        Assert.Equal(1, Marks(f).Count)
        AnswerNextDialog(DialogResult.Yes)
        f.tsBtnClearall.PerformClick()
        Assert.Equal(0, Marks(f).Count)
        f.Dispose()
    End Sub

    <Fact>
    Sub AddSpaceGrowsThePageAndTheScrollbarScrollsIt()
        Dim f = StartMainForm()
        Dim page = GetField(f, "currPage")
        Dim height As Integer = page.size.Height
        f.tsAddSpace.PerformClick()
        Assert.Equal(height + 300, page.size.Height)
        Dim bottom = height + 300 - f.panelMain.Height
        Assert.Equal(bottom, GetField(f, "currScrollPos"))
        Assert.Equal(bottom, f.scrlbrMain.Value)
        ' A stroke drawn while scrolled is kept in page coordinates.
        Drag(f.panelMain, New Point(10, 10), New Point(50, 50))
        Assert.Equal(New Point(10, 10 + bottom), Marks(f)(0).pts(0))
        ' The scrollbar moves the view.
        f.scrlbrMain.Value = 100
        Raise(f.scrlbrMain, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 100))
        Assert.Equal(100, GetField(f, "currScrollPos"))
        ' Resizing keeps the page's added height.
        f.Width += 50
        Application.DoEvents()
        Assert.Equal(height + 300, page.size.Height)
        Assert.Equal(f.panelMain.Width, page.size.Width)
        f.Dispose()
    End Sub
End Class
