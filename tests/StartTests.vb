Public Class StartTests
    <Fact>
    Sub StartsWithOneWhitePageAndItsThumbnail()
        Dim f = StartMainForm()
        Assert.Equal("Whiteboard Notepad", f.Text)
        Dim pages = GetField(f, "pages")
        Assert.Equal(1, pages.Count)
        Dim page = pages(0)
        Assert.Same(GetField(f, "whiteBrush"), GetField(page, "background"))
        Assert.Equal(1, f.panelPages.Controls.Count)
        Assert.Same(page.icon, f.panelPages.Controls(0))
        Assert.Equal(100, page.thumbnail.Width)
        Assert.True(f.tsBkgdWhite.Checked)
        f.Close()
    End Sub
End Class
