Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches formMain the way My.MyApplication does (its default instance) and reads or calls its
''' private members by name.
''' </summary>
Module Helpers
    Private Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Function StartMainForm() As formMain
        WhiteboardNotepad.My.MyProject.Forms.formMain = Nothing
        Dim f As formMain = WhiteboardNotepad.My.MyProject.Forms.formMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function GetField(ByVal obj As Object, ByVal name As String) As Object
        ' WithEvents fields are properties over a hidden field.
        Dim fld = obj.GetType().GetField(name, all)
        Return If(fld IsNot Nothing, fld.GetValue(obj), obj.GetType().GetProperty(name, all).GetValue(obj))
    End Function

    Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        obj.GetType().GetField(name, all).SetValue(obj, value)
    End Sub

    Function CallPrivate(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, all).Invoke(obj, args)
    End Function

    ''' <summary>Raises a control's protected On... event method, as the window system would.</summary>
    Sub Raise(ByVal ctrl As Control, ByVal name As String, ByVal e As EventArgs)
        ctrl.GetType().GetMethod(name, all).Invoke(ctrl, New Object() {e})
    End Sub

    Sub Drag(ByVal ctrl As Control, ByVal ParamArray pts() As Point)
        Raise(ctrl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, pts(0).X, pts(0).Y, 0))
        For Each p In pts.Skip(1)
            Raise(ctrl, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, p.X, p.Y, 0))
        Next
        Dim last = pts(pts.Length - 1)
        Raise(ctrl, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, last.X, last.Y, 0))
    End Sub

    ''' <summary>
    ''' Runs act on the next modal dialog (a message box or a form) once it is open.
    ''' </summary>
    Sub WhenDialogOpens(ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso Not answered.Contains(f))
                               If dlg IsNot Nothing Then
                                   t.Stop()
                                   ' A dialog counts as answered until it is hidden; file dialogs come back.
                                   answered.Add(dlg)
                                   AddHandler dlg.VisibleChanged, Sub() If Not dlg.Visible Then answered.Remove(dlg)
                                   act(dlg)
                               End If
                           End Sub
        t.Start()
    End Sub

    Private ReadOnly answered As New HashSet(Of Form)

    Sub AnswerNextDialog(ByVal result As DialogResult)
        WhenDialogOpens(Sub(d) d.DialogResult = result)
    End Sub

    ''' <summary>
    ''' Types path into the next file dialog's name box and presses its Open or Save button.
    ''' </summary>
    Sub AnswerFileDialog(ByVal path As String, Optional ByVal andThen As Action = Nothing)
        WhenDialogOpens(Sub(d)
                            ' Mono's file view loads in the background; pressing too early can deadlock it.
                            Dim wait As New Timer With {.Interval = 700}
                            AddHandler wait.Tick, Sub()
                                                      wait.Stop()
                                                      d.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                                                      d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                                      If andThen IsNot Nothing Then andThen()
                                                  End Sub
                            wait.Start()
                        End Sub)
    End Sub

    Sub Click(ByVal ctrl As Control, ByVal p As Point)
        Raise(ctrl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Raise(ctrl, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>How many pixels of rect are not fully transparent.</summary>
    Function Ink(ByVal bmp As Bitmap, ByVal rect As Rectangle) As Integer
        Return Enumerable.Range(rect.Left, rect.Width).Sum(Function(x) Enumerable.Range(rect.Top, rect.Height).Count(Function(y) bmp.GetPixel(x, y).A > 0))
    End Function

    Function Marks(ByVal f As formMain) As IList
        Return GetField(f, "currPage").marks
    End Function

    Function Items(ByVal f As formMain) As IList
        Return GetField(f, "currPage").items
    End Function
End Module
