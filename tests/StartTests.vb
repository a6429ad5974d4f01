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

Public Class AboutTests
    <Fact>
    Sub AboutOpensAndCloses()
        Dim f = StartMainForm()
        Dim shown As formAbout = Nothing
        WhenDialogOpens(Sub(d)
                            shown = d
                            shown.btnOK.PerformClick()
                        End Sub)
        f.miAbout.PerformClick()
        Assert.Equal("Whiteboard Notepad", shown.lblTitle.Text)
        Assert.False(shown.Visible)
        f.Dispose()
    End Sub
End Class
