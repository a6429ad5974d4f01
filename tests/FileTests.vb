Imports System.IO

Public Class FileTests
    Private Shared Function TempFile(ByVal name As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        If File.Exists(path) Then File.Delete(path)
        Return path
    End Function

    <Fact>
    Sub SaveAsNewAndOpenBringBackEveryPage()
        Dim f = StartMainForm()
        ' Page 1: polar, a blue stroke, a text item and a picture.
        f.tsBkgdPolar.PerformClick()
        f.tsBtnBlue.PerformClick()
        Drag(f.panelMain, New Point(10, 20), New Point(30, 40), New Point(50, 45))
        f.miInsertText.PerformClick()
        Click(f.panelMain, New Point(100, 80))
        CType(GetField(f, "rtxtTextTextbox"), RichTextBox).Text = "note"
        f.tsBtnTextOK.PerformClick()
        Using bmp As New Bitmap(8, 8)
            CType(GetField(f, "picInsPicturebox"), PictureBox).Image = bmp
            CallPrivate(f, "picInsShow")
            Click(f.panelMain, New Point(300, 300))
        End Using
        ' Page 2: black grid and an equation.
        f.tsBtnPageNew.PerformClick()
        f.tsBkgdBlackGrid.PerformClick()
        SetField(f, "equInsStr", "x^{2}")
        CallPrivate(f, "equInsShow")
        Click(f.panelMain, New Point(300, 300))

        Dim path = TempFile("wbn-test-notebook.wbn")
        AnswerFileDialog(path)
        f.miFileSaveAs.PerformClick()
        Assert.True(File.Exists(path))
        Assert.True(GetField(f, "saved"))
        Dim before = Snapshot(f)

        f.miFileNew.PerformClick()
        Assert.Equal(1, GetField(f, "pages").Count)
        Assert.Equal(0, Marks(f).Count + Items(f).Count)

        AnswerFileDialog(path)
        f.miFileOpen.PerformClick()
        Assert.Equal(before, Snapshot(f))
        Assert.Equal(2, f.panelPages.Controls.Count)
        Assert.True(f.tsBkgdPolar.Checked)
        f.Dispose()
    End Sub

    ''' <summary>Every page's background, strokes and items, written out.</summary>
    Private Shared Function Snapshot(ByVal f As formMain) As String
        Dim pages = GetField(f, "pages")
        Dim s = ""
        For i = 0 To pages.Count - 1
            Dim p = pages(i)
            s &= "page " & CallPrivate(f, "convertBackgroundToEnum", p.background).ToString() & ";"
            For Each m In p.marks
                s &= m.pen.Color.ToArgb() & "/" & m.pen.Width & " " & m.ToString() & ";"
            Next
            For Each it In p.items
                s &= it.type.ToString() & " " & it.location.ToString() & it.size.ToString() & Convert.ToBase64String(it.data) & ";"
            Next
        Next
        Return s
    End Function

    <Fact>
    Sub AFileThatIsNotANotebookGivesTheErrorMessage()
        Dim f = StartMainForm()
        Dim path = TempFile("wbn-test-not-notebook.wbn")
        File.WriteAllText(path, "hello")
        Dim message As String = Nothing
        ' The message box comes up after the file dialog has closed.
        AnswerFileDialog(path, Sub() WhenDialogOpens(Sub(d)
                                                         message = d.GetType().Name
                                                         d.DialogResult = DialogResult.OK
                                                     End Sub))
        f.miFileOpen.PerformClick()
        Assert.Equal("MessageBoxForm", message)
        ' A blank page is left, and drawing on it works.
        Assert.Equal(1, GetField(f, "pages").Count)
        Drag(f.panelMain, New Point(10, 20), New Point(30, 40))
        Assert.Equal(1, Marks(f).Count)
        f.Dispose()
    End Sub

    <Fact>
    Sub UnsavedChangesAreAskedAboutOnOpenCloseAndExit()
        Dim f = StartMainForm()
        Drag(f.panelMain, New Point(10, 20), New Point(30, 40))
        ' Cancel on Open keeps the page as it is, with no file dialog.
        AnswerNextDialog(DialogResult.Cancel)
        f.miFileOpen.PerformClick()
        Assert.Equal(1, Marks(f).Count)
        ' Cancel on closing keeps the window open.
        AnswerNextDialog(DialogResult.Cancel)
        f.Close()
        Assert.False(f.IsDisposed)
        Assert.True(f.Visible)
        AnswerNextDialog(DialogResult.Cancel)
        f.miFileExit.PerformClick()
        Assert.True(f.Visible)
        ' Yes, then cancelling Save As, keeps the window open.
        WhenDialogOpens(Sub(d)
                            d.DialogResult = DialogResult.Yes
                            WhenDialogOpens(Sub(s) s.DialogResult = DialogResult.Cancel)
                        End Sub)
        f.Close()
        Assert.True(f.Visible)
        ' Yes saves through Save As before going on.
        Dim path = TempFile("wbn-test-asked.wbn")
        WhenDialogOpens(Sub(d)
                            d.DialogResult = DialogResult.Yes
                            AnswerFileDialog(path)
                        End Sub)
        f.Close()
        Assert.True(File.Exists(path))
        Assert.True(f.IsDisposed)
    End Sub
End Class
