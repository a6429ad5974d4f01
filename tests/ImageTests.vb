Imports System.IO

Public Class ImageTests
    Private Shared Function PictureFile() As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "wbn-test-picture.png")
        Using bmp As New Bitmap(60, 40), g = Graphics.FromImage(bmp)
            g.Clear(Color.Green)
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    <Fact>
    Sub PictureFromFileIsFramedMovedResizedAndPutOnThePage()
        Dim f = StartMainForm()
        ' The view is scrolled down, and the frame still opens at its top.
        f.tsAddSpace.PerformClick()
        Dim scroll As Integer = GetField(f, "currScrollPos")
        AnswerFileDialog(PictureFile())
        f.miInsertImage.PerformClick()
        Assert.True(f.picInsertBox.Visible)
        Assert.Equal(New Size(74, 54), f.picInsertBox.Size)
        Assert.Equal(Point.Empty, f.picInsertBox.Location)
        ' Dragged by the picture, resized by the bottom-right handle.
        Dim pic As PictureBox = GetField(f, "picInsPicturebox")
        Drag(pic, New Point(10, 10), New Point(60, 40))
        Assert.Equal(New Point(50, 30), f.picInsertBox.Location)
        Dim border = f.picInsertBox.panelBorder
        Drag(border, New Point(72, 52), New Point(90, 60), New Point(130, 80))
        Assert.Equal(New Size(131, 81), f.picInsertBox.Size)
        Click(f.panelMain, New Point(400, 300))
        Assert.False(f.picInsertBox.Visible)
        Assert.Equal(1, Items(f).Count)
        Dim item = Items(f)(0)
        Assert.Equal(New Point(57, 37 + scroll), item.location)
        Assert.Equal(pic.Size, item.size)
        Using bmp As New Bitmap(New MemoryStream(CType(item.data, Byte())))
            Assert.Equal(Color.Green.ToArgb, bmp.GetPixel(30, 20).ToArgb)
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Sub DeleteKeyDiscardsAndANonImageChangesNothing()
        Dim f = StartMainForm()
        AnswerFileDialog(PictureFile())
        f.miInsertImage.PerformClick()
        Raise(f, "OnKeyUp", New KeyEventArgs(Keys.Delete))
        Assert.False(f.picInsertBox.Visible)
        Click(f.panelMain, New Point(400, 300))
        Assert.Equal(0, Items(f).Count)
        Dim notImage = IO.Path.Combine(IO.Path.GetTempPath(), "wbn-test-not-image.png")
        File.WriteAllText(notImage, "not a picture")
        AnswerFileDialog(notImage)
        f.miInsertImage.PerformClick()
        Assert.False(f.picInsertBox.Visible)
        Assert.Equal("drawing", GetField(f, "mode").ToString())
        f.Dispose()
    End Sub
End Class
