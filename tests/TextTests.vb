Public Class TextTests
    <Fact>
    Sub TextIsTypedStyledAndPutOnThePage()
        Dim f = StartMainForm()
        f.miInsertText.PerformClick()
        Assert.True(f.tsText.Visible)
        Assert.True(f.miText.Visible)
        Click(f.panelMain, New Point(100, 80))
        Dim box As RichTextBox = GetField(f, "rtxtTextTextbox")
        Assert.True(f.rtxtText.Visible)
        box.Text = "Hello world"
        box.Select(0, 5)
        f.tsBtnTextBold.PerformClick()
        f.tsBtnTextItalic.PerformClick()
        f.tsBtnTextUnderline.PerformClick()
        f.tsBtnTextStrikeout.PerformClick()
        f.tsBtnTextRed.PerformClick()
        ' Each character of the selection, and only those, carries every style.
        box.Select(4, 1)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout, box.SelectionFont.Style)
        box.Select(5, 1)
        Assert.Equal(FontStyle.Regular, box.SelectionFont.Style)
        box.Select(0, 5)
        Assert.Equal(Color.Red.ToArgb, box.SelectionColor.ToArgb)
        Assert.True(f.tsBtnTextRed.Checked)
        box.Select(6, 5)
        f.tsBtnTextFontFace.DropDownItems(0).PerformClick()
        box.Select(7, 1)
        Assert.Equal(New Font(f.tsBtnTextFontFace.DropDownItems(0).Text, 16).Name, box.SelectionFont.Name)
        f.tsBtnTextOK.PerformClick()
        Assert.False(f.rtxtText.Visible)
        Assert.True(f.tsTools.Visible)
        Assert.Equal(1, Items(f).Count)
        Dim rtf = Text.Encoding.UTF8.GetString(Items(f)(0).data)
        Assert.Equal("Hello world", New RichTextBox With {.Rtf = rtf}.Text.TrimEnd())
        Assert.Contains("\strike", rtf)
        ' The text item draws on the page.
        Using bmp As New Bitmap(f.panelMain.Width, f.panelMain.Height), g = Graphics.FromImage(bmp)
            CallPrivate(f, "itemDraw", g, Items(f)(0))
            Assert.True(Ink(bmp, New Rectangle(100, 80, 200, 60)) > 0)
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Sub SecondClickCommitsAndCancelDiscards()
        Dim f = StartMainForm()
        f.tsBtnInserttext.PerformClick()
        Dim box As RichTextBox = GetField(f, "rtxtTextTextbox")
        Click(f.panelMain, New Point(100, 80))
        box.Text = "one"
        Click(f.panelMain, New Point(300, 200))
        Assert.Equal(1, Items(f).Count)
        f.miInsertText.PerformClick()
        Click(f.panelMain, New Point(100, 200))
        box.Text = "two"
        f.tsBtnTextCancel.PerformClick()
        Assert.Equal(1, Items(f).Count)
        f.Dispose()
    End Sub

    <Fact>
    Sub TextMenuSetsSizesAndInsertsSymbols()
        Dim f = StartMainForm()
        f.miInsertText.PerformClick()
        Click(f.panelMain, New Point(100, 80))
        Dim box As RichTextBox = GetField(f, "rtxtTextTextbox")
        f.miTextLarge.PerformClick()
        Assert.Equal(48, box.Font.SizeInPoints)
        f.miTextSmall.PerformClick()
        Assert.Equal(14, box.Font.SizeInPoints)
        box.Text = "ab"
        box.SelectionStart = 1
        WhenDialogOpens(Sub(d)
                            Dim sym As formSymbol = d
                            ' The second cell of the first row is the second symbol.
                            Click(sym.panelMain, New Point(30, 5))
                            sym.btnInsert.PerformClick()
                        End Sub)
        f.miTextInsertSymbol.PerformClick()
        Assert.Equal("a∏b", box.Text)
        WhenDialogOpens(Sub(d) d.DialogResult = DialogResult.Cancel)
        f.miTextFont.PerformClick()
        ' The symbol comes back from the RTF kept on the page.
        f.tsBtnTextOK.PerformClick()
        Assert.Equal("a∏b", New RichTextBox With {.Rtf = Text.Encoding.UTF8.GetString(Items(f)(0).data)}.Text.TrimEnd())
        f.Dispose()
    End Sub

    <Fact>
    Sub RtfTextKeepsEscapesUnicodeAndSemicolons()
        ' All the text richTextDraw puts on the page, as one string.
        Dim drawn = Function(body As String)
                        Dim r As New richTextDraw
                        Using bmp As New Bitmap(400, 100), g = Graphics.FromImage(bmp)
                            r.drawRTFString("{\rtf1{\fonttbl{\f0 Arial;}}\fs24 " & body & "}", g, New Rectangle(0, 0, 400, 100))
                        End Using
                        Return String.Concat(CType(GetField(r, "tokensToDraw"), IEnumerable).Cast(Of Object)().Select(Function(t) t.str))
                    End Function
        Assert.Equal("a;b {x} \ é", drawn("a;b \{x\} \\ \'e9\par"))
        ' Codes above 32767 are negative; a fallback may be a hex escape.
        Assert.Equal("Ａ∞b", drawn("\u-223?\u8734\'3fb\par"))
        ' Text just before the closing brace is drawn too.
        Assert.Equal("end", drawn("end"))
    End Sub

    <Fact>
    Sub ReturnAfterBoldMakesANewLine()
        Dim f = StartMainForm()
        f.miInsertText.PerformClick()
        Click(f.panelMain, New Point(100, 80))
        Dim box As RichTextBox = GetField(f, "rtxtTextTextbox")
        box.Text = "Hello board"
        box.Select(6, 5)
        f.tsBtnTextBold.PerformClick()
        ' End and Return reach the box's window procedure as Mono's input delivers them.
        CallPrivate(box, "WndProc", Message.Create(box.Handle, &H100, New IntPtr(Keys.End), IntPtr.Zero))
        CallPrivate(box, "WndProc", Message.Create(box.Handle, &H102, New IntPtr(13), IntPtr.Zero))
        Assert.Equal(2, box.Lines.Length)
        Assert.True(f.Visible)
        f.Dispose()
    End Sub
End Class
