Imports System.Reflection

Public Class EquationTests
    Private Shared Sub Type(ByVal d As formInsertEquation, ByVal text As String)
        For Each c In text
            Raise(d, "OnKeyPress", New KeyPressEventArgs(c))
        Next
    End Sub

    Private Shared Sub Key(ByVal d As formInsertEquation, ByVal k As Keys, Optional ByVal modifiers As Keys = Keys.None)
        Raise(d, "OnKeyDown", New KeyEventArgs(k Or modifiers))
        If k = Keys.Left OrElse k = Keys.Right OrElse k = Keys.Up OrElse k = Keys.Down Then
            Dim msg = Message.Create(d.Handle, &H100, New IntPtr(k), IntPtr.Zero)
            d.GetType().GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, New Object() {msg, k Or modifiers})
        End If
        Raise(d, "OnKeyUp", New KeyEventArgs(k Or modifiers))
    End Sub

    ''' <summary>Opens a fresh editor, runs the steps and returns what Insert hands back.</summary>
    Private Shared Function Edit(ByVal steps As Action(Of formInsertEquation)) As String
        Using d As New formInsertEquation
            d.Show()
            Application.DoEvents()
            steps(d)
            d.Button1.PerformClick()
            Return d.latex
        End Using
    End Function

    <Fact>
    Sub EquationIsEditedInsertedMovedAndPutOnThePage()
        Dim f = StartMainForm()
        Dim preview As Image = Nothing
        WhenDialogOpens(Sub(d)
                            Dim eq As formInsertEquation = d
                            Type(eq, "x^2+")
                            eq.fractButton.PerformClick()
                            Type(eq, "a")
                            Key(eq, Keys.Right)
                            Type(eq, "b")
                            Key(eq, Keys.Right)
                            preview = eq.PictureBox1.Image
                            eq.Button1.PerformClick()
                        End Sub)
        f.miInsertEquation.PerformClick()
        Assert.NotNull(preview)
        Assert.Equal("x^2+\fract{a}{b}", GetField(f, "equInsStr"))
        Assert.True(f.equInsertBox.Visible)
        Dim pic As PictureBox = GetField(f, "equInsPicturebox")
        Assert.NotNull(pic.Image)
        Drag(pic, New Point(10, 10), New Point(40, 30))
        Assert.Equal(New Point(30, 20), f.equInsertBox.Location)
        Click(f.panelMain, New Point(500, 300))
        Assert.False(f.equInsertBox.Visible)
        Dim item = Items(f)(0)
        Assert.Equal("equation", item.type.ToString())
        Assert.Equal(New Point(37, 27), item.location)
        Using r As New IO.BinaryReader(New IO.MemoryStream(CType(item.data, Byte())))
            Assert.Equal("x^2+\fract{a}{b}", r.ReadString())
        End Using
        ' The stored picture draws.
        Using bmp As New Bitmap(f.panelMain.Width, f.panelMain.Height), g = Graphics.FromImage(bmp)
            CallPrivate(f, "itemDraw", g, item)
            Assert.True(Ink(bmp, New Rectangle(item.location, item.size)) > 0)
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Sub ButtonsBuildTheirCommandsAroundTheWordAtTheCursor()
        Assert.Equal("1+\sqrt[]{c}", Edit(Sub(d)
                                               Type(d, "1+c")
                                               d.sqrtInsertButton.PerformClick()
                                           End Sub))
        Assert.Equal("\nolimits{s}{1}{2}+\limits{t}{3}{4}", Edit(Sub(d)
                                                                  Type(d, "s")
                                                                  d.nolimitsButton.PerformClick()
                                                                  Type(d, "1")
                                                                  Key(d, Keys.Right)
                                                                  Type(d, "2")
                                                                  Key(d, Keys.Right)
                                                                  Type(d, "+t")
                                                                  d.limitsInsertButton.PerformClick()
                                                                  Type(d, "3")
                                                                  Key(d, Keys.Right)
                                                                  Type(d, "4")
                                                              End Sub))
        Assert.Equal("y+α", Edit(Sub(d)
                                      Type(d, "y+")
                                      WhenDialogOpens(Sub(s)
                                                          Dim sym As formSymbol = s
                                                          sym.charsToInsert = "α"
                                                          sym.DialogResult = DialogResult.OK
                                                      End Sub)
                                      d.symButton.PerformClick()
                                  End Sub))
    End Sub

    <Fact>
    Sub BackspaceDeleteCopyAndPaste()
        ' Backspace and Delete take one character; Delete at the end of a part does nothing.
        Assert.Equal("ac", Edit(Sub(d)
                                     Type(d, "abcd")
                                     Key(d, Keys.Back)
                                     Key(d, Keys.Left)
                                     Key(d, Keys.Left)
                                     Key(d, Keys.Delete)
                                     Key(d, Keys.Right)
                                     Key(d, Keys.Delete)
                                 End Sub))
        ' Backspace at the start of a fraction's numerator takes the fraction away and leaves the
        ' cursor where the numerator began, also with another fraction before it.
        Dim fractionAB = Sub(d As formInsertEquation)
                             d.fractButton.PerformClick()
                             Type(d, "a")
                             Key(d, Keys.Right)
                             Type(d, "b")
                         End Sub
        Assert.Equal("Zab", Edit(Sub(d)
                                      fractionAB(d)
                                      Key(d, Keys.Up)
                                      Key(d, Keys.Back)
                                      Type(d, "Z")
                                  End Sub))
        Assert.Equal("\fract{a}{b}+Zab", Edit(Sub(d)
                                                  fractionAB(d)
                                                  Key(d, Keys.Right)
                                                  Type(d, "+")
                                                  fractionAB(d)
                                                  Key(d, Keys.Up)
                                                  Key(d, Keys.Back)
                                                  Type(d, "Z")
                                              End Sub))
        ' Enter and Escape add no character.
        Assert.Equal("ab", Edit(Sub(d) Type(d, "a" & ChrW(13) & ChrW(27) & "b")))
        ' Shift with the arrows selects; Ctrl+C copies and Ctrl+V puts it in at the cursor.
        Assert.Equal("abcdbc", Edit(Sub(d)
                                         Type(d, "abcd")
                                         Key(d, Keys.Left)
                                         Raise(d, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
                                         Key(d, Keys.Left, Keys.Shift)
                                         Key(d, Keys.Left, Keys.Shift)
                                         Raise(d, "OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
                                         Key(d, Keys.C, Keys.Control)
                                         Raise(d, "OnKeyPress", New KeyPressEventArgs(ChrW(3)))
                                         Key(d, Keys.Right)
                                         Key(d, Keys.Right)
                                         Key(d, Keys.Right)
                                         Key(d, Keys.V, Keys.Control)
                                         Raise(d, "OnKeyPress", New KeyPressEventArgs(ChrW(22)))
                                     End Sub))
    End Sub
End Class
