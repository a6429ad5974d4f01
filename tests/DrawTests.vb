Public Class DrawTests
    <Fact>
    Sub DraggingDrawsAStrokeInTheCurrentColourAndWidth()
        Dim f = StartMainForm()
        f.tsBtnRed.PerformClick()
        f.tsBtnWidthLarge.PerformClick()
        Drag(f.panelMain, New Point(20, 30), New Point(300, 30), New Point(400, 30))
        Assert.Equal(1, Marks(f).Count)
        Dim m = Marks(f)(0)
        Assert.Equal(Color.Red.ToArgb, m.pen.Color.ToArgb)
        Assert.Equal(10.0F, m.pen.Width)
        Assert.Equal(3, m.pts.Count)
        Assert.True(f.tsBtnRed.Checked AndAlso f.tsBtnWidthLarge.Checked)
        ' The thumbnail follows the page: its pixel on the stroke turned red.
        Dim thumb As Bitmap = GetField(f, "currPage").thumbnail
        Dim scale = 100 / f.panelMain.Width
        Assert.Equal(Color.Red.ToArgb, thumb.GetPixel(CInt(200 * scale), CInt(30 * scale)).ToArgb)
        Assert.False(GetField(f, "saved"))
        f.Dispose()
    End Sub

    <Fact>
    Sub OtherColourDropDownSetsTheColourButton()
        Dim f = StartMainForm()
        f.tsBtnAqua.PerformClick()
        Assert.Equal("Aqua", f.tsBtnColor.Text)
        Assert.True(f.tsBtnColor.Checked)
        f.tsBtnBlack.PerformClick()
        f.tsBtnColor.PerformClick()
        Drag(f.panelMain, New Point(20, 30), New Point(60, 30))
        Assert.Equal(Color.Aqua.ToArgb, Marks(f)(0).pen.Color.ToArgb)
        ' Orange is drawn but is not remembered by the colour button.
        f.tsBtnRainbow.PerformClick()
        Drag(f.panelMain, New Point(20, 60), New Point(60, 60))
        Assert.Equal(Color.Orange.ToArgb, Marks(f)(1).pen.Color.ToArgb)
        Assert.Equal("Aqua", f.tsBtnColor.Text)
        f.Dispose()
    End Sub
End Class
