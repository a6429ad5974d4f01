' Handles the canvas's mouse input and the toolbar and menu commands of the main form: freehand
' strokes and erasing, pending images and equations, rich-text styling, pages, backgrounds and
' file actions. The form-wide mode decides what a panel click means. In drawing mode it starts a
' stroke. In picture or equation mode it commits the floating resizeable box as an item on
' currPage and returns to drawing. In text mode it opens or closes the editor. Stored marks and
' items use page coordinates, which are panel coordinates plus currScrollPos, and panelMain_Paint
' subtracts the scroll again. Most edits set saved to False and finish with a refresh and
' changeCurrThumbnail.
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    ' draw a piece of text on the canvas
    Private Sub textDraw(ByVal rtf As String, ByVal location As Point, ByVal size As Size, ByVal g As Graphics)
        ' The richTextDraw instance renders the RTF markup into the given rectangle on g, so the
        ' same call can draw on the panel or on any other Graphics.
        Dim rtfDrawer As New richTextDraw

        rtfDrawer.drawRTFString(rtf, g, New Rectangle(location.X, location.Y, size.Width, size.Height))
    End Sub

    ' changes the style (not neccecarily the font face like bold, italics, underline, etc.) of some text within the editor
    Private Sub textSetStyle(ByVal start As Integer, ByVal length As Integer, ByVal face As String, ByVal size As Single, ByVal style As FontStyle)
        With rtxtTextTextbox ' add a bunch of shortcuts
            ' When length is 0, e is start - 1 and the loop below runs no times, so only the
            ' selection is reset.
            Dim e As Integer = start + length - 1 ' end of the text (inclusive)

            ' Layout is suspended because the loop reselects the box one character at a time.
            .SuspendLayout()

            ' Find whether the clicked style is applied to all the text (to toggle it then)
            Dim dStyle As FontStyle
            If style <> FontStyle.Regular Then
                .Select(start, length)
                ' The two sides are equal only when every bit of style is already in the
                ' selection's style. With Bold=1 and Italic=2: a Bold|Italic selection with style
                ' Bold gives 1 Xor 3 = 2 and (Not 1) And 3 = 2, so dStyle becomes Bold and it is
                ' toggled off. An Italic-only selection gives 3 against 2, so dStyle stays Regular
                ' and Bold is added. A selection with no single font gives Nothing and also adds
                ' the style.
                If .SelectionFont IsNot Nothing AndAlso (style Xor .SelectionFont.Style) = ((Not style) And .SelectionFont.Style) Then
                    dStyle = style
                End If
            End If

            ' Go through all characters and apply the new style and remove the old one
            For i As Integer = start To e
                ' Each character is styled on its own so that its face, size and other style bits
                ' survive. Only the requested bit is added or removed.
                .Select(i, 1)

                Dim cFont As Font = .SelectionFont
                ' An empty face and a size of 0 keep the character's current name and size. With
                ' style Regular and dStyle Regular the style expression gives back cFont.Style
                ' unchanged, which is how the font-face dropdown changes only the face.
                .SelectionFont = New Font((If(face <> "", face, cFont.Name)), (If(size <> 0, size, cFont.SizeInPoints)), (style Or cFont.Style) Xor dStyle, GraphicsUnit.Point)
            Next

            ' Restores the caller's original selection after the per-character selections.
            .Select(start, length)
            .ResumeLayout()
        End With
    End Sub

    Private Sub textChangeColor()
        ' Colours only the current selection, or the insertion point when nothing is selected,
        ' with the pen colour already chosen by the caller.
        rtxtTextTextbox.SelectionColor = currPen.Color
    End Sub

    Private Sub textLoadFonts()
        For Each fontName As String In fontList
            ' GDI+ substitutes another family for a name it cannot find, so a matching Name means
            ' the font is installed and worth listing.
            If (New Font(fontName, 16).Name = fontName) Then
                tsBtnTextFontFace.DropDownItems.Add(fontName)
                ' Each entry is shown in its own face at 16 pt as a preview.
                tsBtnTextFontFace.DropDownItems(tsBtnTextFontFace.DropDownItems.Count - 1).Font = New Font(fontName, 16, FontStyle.Regular, GraphicsUnit.Point)
            End If
        Next

        ' Make sure there's one font at least
        If tsBtnTextFontFace.HasDropDownItems = False Then
            ' If no listed font is installed, one "Default" entry is added so the dropdown is
            ' never empty.
            tsBtnTextFontFace.DropDownItems.Add("Default")
            tsBtnTextFontFace.DropDownItems(tsBtnTextFontFace.DropDownItems.Count - 1).Font = New Font("Default", 16, FontStyle.Regular, GraphicsUnit.Point)
        End If
    End Sub

    Private Sub picInsLoadbox()
        ' The picture box is wrapped in a resizeable frame that lives on panelMain, so the user
        ' can move and resize the image over the canvas before it is committed.
        picInsertBox = New resizeable(picInsPicturebox)
        panelMain.Controls.Add(picInsertBox)

        ' The frame supplies the border, and StretchImage makes the image follow any resize of the
        ' box.
        picInsPicturebox.BorderStyle = BorderStyle.None
        picInsPicturebox.SizeMode = PictureBoxSizeMode.StretchImage
        ' The SizeAll cursor marks the picture box as the drag handle used by the picInsPicturebox
        ' mouse handlers.
        picInsPicturebox.Cursor = Cursors.SizeAll
    End Sub

    ' returns whether the opening was succesful
    Private Function picInsOpen(ByVal url As String) As Boolean
        ' Any failure, such as an unreadable file or an unsupported format, is caught and reported
        ' as False, and the mode stays unchanged.
        Try
            Using bmp As New Bitmap(url) ' load image
                ' set picture to image (copy it so the original isn't locked and the file can still be written to)
                picInsPicturebox.Image = New Bitmap(bmp)
                ' The frame adds borderSize on each side. Rendering adds it back to find the
                ' picture's own position.
                picInsertBox.Size = bmp.Size + New Size(2 * resizeable.borderSize, 2 * resizeable.borderSize)
                ' The box always starts at the top-left of the visible panel.
                picInsertBox.Location = New Point(0, 0)
            End Using
            ' The box is shown only after a successful load, so picture mode is entered only with
            ' a valid image.
            picInsShow()
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub picInsShow()
        ' changeMode runs after mode is set so it reacts to the new mode before the box appears.
        mode = modes.picture
        changeMode()
        picInsertBox.Visible = True
    End Sub

    Private Sub picInsHide()
        mode = modes.drawing
        changeMode()
        picInsertBox.Visible = False
    End Sub

    Private Sub picInsRender()
        ' The image is re-encoded as PNG bytes, and those bytes are what the item stores.
        Dim memStream As New MemoryStream
        picInsPicturebox.Image.Save(memStream, System.Drawing.Imaging.ImageFormat.Png) ' save image
        ' The position moves from panel to page coordinates: the frame border is skipped and the
        ' scroll is added. With the box at (10,20), border b and scroll 300, the item lands at
        ' (10+b, 320+b). The size is the picture box's current, possibly resized, size rather than
        ' the image's own size.
        currPage.items.Add(New item(item.types.image, memStream.ToArray, New Point(picInsertBox.Location.X + resizeable.borderSize, picInsertBox.Location.Y + resizeable.borderSize + currScrollPos), New Size(picInsPicturebox.Width, picInsPicturebox.Height)))
        memStream.Close()

        ' After the commit the box is hidden and the mode returns to drawing, so the next panel
        ' click draws again.
        picInsHide()

        ' orient the mark correctly
        panelMain.Refresh()
    End Sub

    Private Sub picInsCancel()
        ' Cancelling only hides the box, and nothing is added to the page.
        picInsHide()
    End Sub

    Private Sub equInsLoadbox()
        ' Same setup as picInsLoadbox, but for the equation preview box.
        equInsertBox = New resizeable(equInsPicturebox)
        panelMain.Controls.Add(equInsertBox)

        equInsPicturebox.BorderStyle = BorderStyle.None
        equInsPicturebox.SizeMode = PictureBoxSizeMode.StretchImage
        equInsPicturebox.Cursor = Cursors.SizeAll
    End Sub

    Private Sub equInsShow()
        mode = modes.equation
        changeMode()
        ' set size and location
        equInsertBox.Size = New Size(300, 100) + New Size(2 * resizeable.borderSize, 2 * resizeable.borderSize)
        equInsertBox.Location = New Point(0, 0)
        ' set contents
        Try
            ' The preview is rendered at 1000x1000 and stretched into the box, so it stays sharp
            ' when the user enlarges it.
            equInsPicturebox.Image = equationDraw.EqToImage(equInsStr, New Size(1000, 1000), currPen, "Times New Roman", False, True) ' draw image from latex string
            equInsertBox.Visible = True
        Catch
            MessageBox.Show("There was en error with the Equation Editor.")
            ' On a render failure the mode goes back to drawing, so the app is not left in
            ' equation mode with a hidden box.
            equInsCancel()
        End Try
    End Sub

    Private Sub equInsHide()
        mode = modes.drawing
        changeMode()
        equInsertBox.Visible = False
    End Sub

    Private Sub equInsRender()
        Dim memStream As New MemoryStream
        ' The item data is the LaTeX source written by BinaryWriter as a length-prefixed string,
        ' followed by the PNG bytes with no length prefix. A reader must take the string first and
        ' treat the rest as the image.
        Using bw As New BinaryWriter(memStream)
            bw.Write(equInsStr)
            Using imgStream As New MemoryStream
                ' The equation is rendered again at the box's final size, so the stored picture
                ' matches the size the user chose.
                equationDraw.EqToImage(equInsStr, equInsPicturebox.Size, currPen, "Times New Roman", False, True).Save(imgStream, System.Drawing.Imaging.ImageFormat.Png) ' save image
                bw.Write(imgStream.ToArray)
            End Using
        End Using

        ' ToArray still works after disposing the BinaryWriter closes memStream. Position and size
        ' are converted to page coordinates exactly as in picInsRender.
        currPage.items.Add(New item(item.types.equation, memStream.ToArray, New Point(equInsertBox.Location.X + resizeable.borderSize, equInsertBox.Location.Y + resizeable.borderSize + currScrollPos), New Size(equInsPicturebox.Width, equInsPicturebox.Height)))
        memStream.Close()

        equInsHide()
        ' orient the mark correctly
        panelMain.Refresh()
    End Sub

    Private Sub equInsCancel()
        equInsHide()
    End Sub

    ' Distance between two points
    Private Function distance(ByVal p1 As Point, ByVal p2 As Point) As Double
        ' This is the Euclidean distance: (0,0) and (3,4) give 5.
        Return Math.Sqrt(Math.Pow((p1.X - p2.X), 2) + Math.Pow((p1.Y - p2.Y), 2))
    End Function

    ' Returns a bounding rectangle for the given array of points
    Private Function boundingRectangle(ByVal pts As Point()) As Rectangle
        ' pts needs at least one point, because an empty array fails at pts(0). The rectangle
        ' starts as the zero-size box at the first point and grows.
        Dim rect As New Rectangle

        rect.Location = pts(0)
        rect.Size = New Size(0, 0)

        ' For (5,5),(2,8),(7,1): (2,8) moves X to 2, giving width 3, and stretches the height to
        ' 3. (7,1) then moves Y to 1, giving height 8-1=7, and stretches the width to 7-2=5. The
        ' result is (2,1,5,7), with the extreme points lying on Right and Bottom.
        For Each pt As Point In pts
            If pt.X < rect.X Then
                ' Width is computed from the old Right before X moves, so the right edge stays
                ' put.
                rect.Width = rect.Right - pt.X
                rect.X = pt.X
            End If

            If pt.Y < rect.Y Then
                rect.Height = rect.Bottom - pt.Y
                rect.Y = pt.Y
            End If

            If pt.X > rect.Right Then
                rect.Width = pt.X - rect.X
            End If

            If pt.Y > rect.Bottom Then
                rect.Height = pt.Y - rect.Y
            End If
        Next

        Return rect
    End Function

    ' Returns a rectangle given the corners
    Private Function rectangleFromPts(ByVal p1 As Point, ByVal p2 As Point) As Rectangle
        ' The corners may come in any order: (10,40) and (30,5) give X=10, Y=5, width 20, height
        ' 35.
        Return New Rectangle(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Abs(p1.X - p2.X), Math.Abs(p1.Y - p2.Y))
    End Function

    Private Sub formMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The floating boxes are created and added to panelMain before anything can switch into
        ' text, picture or equation mode.
        textLoadbox()
        picInsLoadbox()
        equInsLoadbox()

        mitxtSettingsTension.Visible = False

        ' The default pen is black and 5 wide, which matches the medium width button. Yellow is
        ' the colour recalled by the custom-colour button.
        currPen = New Pen(Color.Black, 5)
        currOtherColor = Color.Yellow
        ' Round joins and caps keep thick freehand strokes from showing jagged corners.
        currPen.LineJoin = LineJoin.Round
        currPen.StartCap = LineCap.Round
        currPen.EndCap = LineCap.Round
    End Sub

    Private Sub formMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' askToSaveChanges returning False means the user cancelled, so closing is stopped.
        If Not askToSaveChanges() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub formMain_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If mode = modes.picture Then
            ' Delete discards a pending image the same way as cancelling, without adding it to the
            ' page.
            If e.KeyCode = Keys.Delete Then ' delete image
                picInsCancel()
            End If
        End If
    End Sub

    Private Sub panelMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelMain.MouseDown
        ' Any click on the canvas counts as a change, whatever the mode.
        saved = False

        If mode = modes.drawing Then
            drawing = True
            ' lastPoint is kept in page coordinates for the eraser path. pointBuffer keeps raw
            ' panel coordinates so Paint can draw the live stroke without translating it.
            lastPoint = e.Location + New Size(0, currScrollPos) ' Location
            pointBuffer.Add(e.Location)
            panelMain.Refresh()
        ElseIf mode = modes.picture Then
            ' A panel click outside the floating box commits the pending image at the box's
            ' current position.
            picInsRender()
        ElseIf mode = modes.equation Then
            equInsRender()
        ElseIf mode = modes.text Then
            ' Clicks alternate in text mode: the first opens the editor at the click point, and
            ' the second closes it through TextHide(True).
            textEditing = Not textEditing
            If textEditing Then
                textShow(e.Location)
            Else
                TextHide(True)
            End If
        End If
    End Sub

    Private Sub panelMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelMain.MouseMove
        If mode = modes.drawing Then
            If drawing Then
                Dim newPoint As Point = New Point(e.X, e.Y + currScrollPos) ' Location
                ' Panel coordinates are buffered for the live stroke, and newPoint in page
                ' coordinates feeds the eraser path.
                pointBuffer.Add(e.Location)

                ' A white pen is the eraser. Zero-length moves are skipped so the path gets no
                ' degenerate segments.
                If currPen.Color = Color.White And lastPoint <> newPoint Then
                    ' When an outline has been finished (ready), a new drag starts a fresh path
                    ' instead of extending the old one.
                    If circleEraseReady Then
                        circleErasePath = New GraphicsPath
                        circleEraseReady = False
                    End If
                    circleErasePath.AddLine(lastPoint, newPoint)
                End If
                panelMain.Refresh()

                ' lastPoint moves only after the segment is added, so consecutive segments join
                ' end to end.
                lastPoint = newPoint

            End If
        End If
    End Sub

    Private Sub panelMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelMain.MouseUp
        If mode = modes.drawing Then
            drawing = False

            If currPen.Color <> Color.White Then
                ' Finished strokes are stored in page coordinates by adding the scroll to every
                ' buffered point before the buffer is cleared below.
                currPage.marks.Add(New mark(currPen, clonePtList(translatePtList(pointBuffer, New Size(0, currScrollPos)))))
            Else
                ' A white stroke is never stored as a mark and goes to eraserClearLines instead.
                eraserClearLines()
            End If

            pointBuffer.Clear()
            panelMain.Refresh()

            ' The eraser works in two steps. A drag that builds a path sets circleEraseReady. A
            ' following press without movement leaves the path untouched, so this branch sees
            ' ready and calls circleErase on that outline, then resets. A second drag instead
            ' replaces the outline.
            If currPen.Color = Color.White Then
                If circleEraseReady Then
                    circleErase()
                    panelMain.Refresh()

                    circleErasePath = New GraphicsPath
                    circleEraseReady = False
                ElseIf circleErasePath.PointCount > 0 Then
                    circleEraseReady = True
                End If
            End If
            changeCurrThumbnail()
        End If
    End Sub

    Private Sub panelMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelMain.Resize
        ' The first resize creates a page, and the document still counts as saved because nothing
        ' has been drawn yet.
        If pages.Count = 0 Then
            pageCreate()
            saved = True
        End If
        For i As Integer = 0 To pages.Count - 1
            ' Every page is resized, not only the current one, so switching pages later needs no
            ' extra layout.
            pageResize(i)
        Next
        pageRearrangeThumbs()
        refreshScrollbar()
        changeCurrThumbnail()

        ' If the page bottom now sits above the panel bottom, the scroll is pulled back so they
        ' line up. With page height 1000, scroll 800 and panel 400, 200 < 400 gives a scroll of
        ' 600.
        If currPage.size.Height - currScrollPos < panelMain.Height Then
            currScrollPos = currPage.size.Height - panelMain.Height
            panelMain.Refresh()
            ' The scrollbar is updated after the repaint so the two match.
            scrlbrMain.Value = currScrollPos
        End If
    End Sub

    Private Sub panelMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelMain.Paint
        ' The transform is reset on every paint because the background brushes are shared between
        ' pages, and translations would otherwise stack. Shifting by -scroll makes the pattern
        ' move with the page.
        currPage.background.ResetTransform()
        currPage.background.TranslateTransform(0, -currScrollPos)
        e.Graphics.FillRectangle(currPage.background, 0, 0, currPage.size.Width, currPage.size.Height)
        ' Items are painted before marks, so strokes appear on top of images, equations and text.
        ' The live stroke is painted last.
        For Each i As item In currPage.items
            itemDraw(e.Graphics, i)
        Next

        For Each m As mark In currPage.marks
            ' Stored marks are in page coordinates and are moved back into panel coordinates for
            ' drawing.
            drawCurve(e.Graphics, translatePtList(m.pts, New Size(0, -currScrollPos)), m.pen)
        Next

        If drawing Then
            drawCurve(e.Graphics, pointBuffer, currPen)
        End If
    End Sub

    Private Sub scrlbrMain_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrlbrMain.Scroll
        ' The scrollbar value is the scroll offset in pixels used by every page-to-panel
        ' conversion.
        currScrollPos = scrlbrMain.Value
        panelMain.Refresh()
    End Sub

    Private Sub picInsPicturebox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInsPicturebox.MouseDown
        picInsMoving = True
        ' e.Location is relative to the picture box, which moves with the frame. The grab point
        ' therefore stays fixed and needs no update during the drag.
        picInsLastPos = e.Location
    End Sub

    Private Sub picInsPicturebox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInsPicturebox.MouseMove
        If picInsMoving Then
            ' Each move shifts the frame by how far the cursor is from the original grab point
            ' inside the box.
            picInsertBox.Location += New Size(e.Location.X - picInsLastPos.X, e.Location.Y - picInsLastPos.Y)
        End If
    End Sub

    Private Sub picInsPicturebox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInsPicturebox.MouseUp
        picInsMoving = False
    End Sub

    Private Sub equInsPicturebox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles equInsPicturebox.MouseDown
        equInsMoving = True
        ' Dragging the equation box follows the same grab-point rule as the picture box.
        equInsLastPos = e.Location
    End Sub

    Private Sub equInsPicturebox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles equInsPicturebox.MouseMove
        If equInsMoving Then
            equInsertBox.Location += New Size(e.Location.X - equInsLastPos.X, e.Location.Y - equInsLastPos.Y)
        End If
    End Sub

    Private Sub equInsPicturebox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles equInsPicturebox.MouseUp
        equInsMoving = False
    End Sub

    ' when the user clicks on the text editor, change the color/font selector to the clicked color/font
    Private Sub rTxtTextbox_SelectionChanged()
        ' Mono's SelectionColor throws on the line a Return makes after styled text; the pen then keeps its colour.
        Try
            ' Clicking into styled text makes the pen, and with it the colour selector, follow the
            ' text's colour.
            currPen.Color = rtxtTextTextbox.SelectionColor
        Catch ex As NullReferenceException
            Return
        End Try
        ' changeColor is skipped when the colour read fails, so the selector keeps showing the
        ' current pen colour.
        changeColor()
    End Sub

    Private Sub tsBtnPageNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPageNew.Click
        pageCreate()
    End Sub

    Private Sub tsPageDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPageDelete.Click
        pageDelete()
    End Sub

    Private Sub tsPageMoveup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPageMoveup.Click
        ' Page numbers are zero-based, so the first page cannot move up and the last cannot move
        ' down.
        If currPage.number > 0 Then
            pageSwap(currPage.number, currPage.number - 1)
        End If
    End Sub

    Private Sub tsPageMovedown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPageMovedown.Click
        If currPage.number < pages.Count - 1 Then
            pageSwap(currPage.number, currPage.number + 1)
        End If
    End Sub

    '<COLOR CHOOSEING>
    Private Sub tsBtnBlack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnBlack.Click
        ' Black, blue, red and green set only the pen and leave currOtherColor unchanged.
        currPen.Color = Color.Black
        changeColor()
    End Sub

    Private Sub tsBtnBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnBlue.Click
        currPen.Color = Color.Blue
        changeColor()
    End Sub

    Private Sub tsBtnRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnRed.Click
        currPen.Color = Color.Red
        changeColor()
    End Sub

    Private Sub tsBtnGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnGreen.Click
        currPen.Color = Color.Green
        changeColor()
    End Sub

    Private Sub tsBtnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnColor.Click
        ' The custom-colour button reuses whichever of yellow, aqua, pink or lime was picked last.
        currPen.Color = currOtherColor
        changeColor()
    End Sub

    Private Sub tsBtnYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnYellow.Click
        currPen.Color = Color.Yellow
        ' Picking one of these highlight colours also makes it the colour the custom button
        ' recalls.
        currOtherColor = Color.Yellow
        changeColor()
    End Sub

    Private Sub tsBtnAqua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnAqua.Click
        currPen.Color = Color.Aqua
        currOtherColor = Color.Aqua
        changeColor()
    End Sub

    Private Sub tsBtnMagenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnMagenta.Click
        ' The magenta button actually uses LightPink.
        currPen.Color = Color.LightPink
        currOtherColor = Color.LightPink
        changeColor()
    End Sub

    Private Sub tsBtnLime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnLime.Click
        currPen.Color = Color.Lime
        currOtherColor = Color.Lime
        changeColor()
    End Sub

    Private Sub tsBtnRainbow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnRainbow.Click
        ' The rainbow button sets a plain orange pen.
        currPen.Color = Color.Orange
        changeColor()
    End Sub

    Private Sub tsBtnEraser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEraser.Click
        ' White is the eraser: the drawing handlers check for Color.White to erase instead of
        ' storing a mark.
        currPen.Color = Color.White
        changeColor()
    End Sub

    Private Sub tsBtnWidthsmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnWidthsmall.Click
        ' Picking a width also leaves text, picture or equation mode and returns to drawing.
        mode = modes.drawing
        changeMode()
        currPen.Width = 2
        changeWidth()
    End Sub

    Private Sub tsBtnWidthMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnWidthMedium.Click
        mode = modes.drawing
        changeMode()
        currPen.Width = 5
        changeWidth()
    End Sub

    Private Sub tsBtnWidthLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnWidthLarge.Click
        mode = modes.drawing
        changeMode()
        currPen.Width = 10
        changeWidth()
    End Sub
    '</COLOR CHOOSING>

    Private Sub tsInserttext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnInserttext.Click
        ' The toolbar button reuses the menu item's handler so both take the same path into text
        ' mode.
        miInsertText.PerformClick()
    End Sub

    '<BACKGROUND CHOOSEING>
    Private Sub tsBkgdWhite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdWhite.Click
        saved = False

        ' Pages share the brush objects themselves, which is why panelMain_Paint resets the brush
        ' transform each time.
        currPage.background = whiteBrush
        changeBackground()
        ' After the repaint the thumbnail is regenerated so it shows the new background.
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub

    Private Sub tsBkgdBlack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdBlack.Click
        saved = False
        currPage.background = blackBrush
        changeBackground()
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub

    Private Sub tsBkgdGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdGrid.Click
        saved = False
        currPage.background = gridlineBrush
        changeBackground()
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub

    Private Sub tsBkgdBlackGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdBlackGrid.Click
        saved = False
        currPage.background = blackGridlineBrush
        changeBackground()
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub

    Private Sub tsBkgdPolar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdPolar.Click
        saved = False
        currPage.background = polarBrush
        changeBackground()
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub

    Private Sub tsBkgdIsometric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBkgdIsometric.Click
        saved = False
        currPage.background = isometricBrush
        changeBackground()
        panelMain.Refresh() ' repaint to the background
        changeCurrThumbnail()
    End Sub
    '</BACKGROUND CHOOSEING>

    Private Sub tsClearall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnClearall.Click
        ' Only marks and items are removed. The page keeps its height and background.
        If MessageBox.Show("Are you sure you want to clear all?", "Clear All", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            saved = False
            currPage.marks.Clear()
            currPage.items.Clear()
            refreshScrollbar()
            ' The scroll goes back to the top, since the cleared page no longer needs any offset.
            currScrollPos = 0
            scrlbrMain.Value = currScrollPos

            ' Refresh the mainPanel and NarrowPanel
            panelMain.Refresh()
            changeCurrThumbnail()
        End If
    End Sub

    Private Sub tsAddSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAddSpace.Click
        saved = False
        If textEditing Then
            ' Any open text edit is committed first, so the editor does not stay over content that
            ' is about to scroll.
            TextHide(True)
        End If
        ' The page grows by 300 pixels each time.
        currPage.size.Height += 300
        refreshScrollbar()
        ' The view jumps to the new bottom: height 1000 becomes 1300, and with a 400-pixel panel
        ' the scroll becomes 900.
        currScrollPos = currPage.size.Height - panelMain.Height
        scrlbrMain.Value = currScrollPos
        changeCurrThumbnail()
        panelMain.Refresh()
    End Sub

    '<TEXTEDITING>
    Private Sub tsTextBlack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextBlack.Click
        currPen.Color = Color.Black
        changeColor()
        ' The text palette sets the pen and also recolours the editor selection, unlike the
        ' drawing palette above.
        textChangeColor()
    End Sub

    Private Sub tsTextBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextBlue.Click
        currPen.Color = Color.Blue
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextRed.Click
        currPen.Color = Color.Red
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextGreen.Click
        currPen.Color = Color.Green
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextColor.Click
        currPen.Color = currOtherColor
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextYellow.Click
        currPen.Color = Color.Yellow
        currOtherColor = Color.Yellow
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextAqua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextAqua.Click
        currPen.Color = Color.Aqua
        currOtherColor = Color.Aqua
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextMagenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextMagenta.Click
        currPen.Color = Color.LightPink
        currOtherColor = Color.LightPink
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextLime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextLime.Click
        currPen.Color = Color.Lime
        currOtherColor = Color.Lime
        changeColor()
        textChangeColor()
    End Sub

    Private Sub tsTextBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextBold.Click
        With rtxtTextTextbox
            ' An empty face and a size of 0 tell textSetStyle to keep each character's face and
            ' size and toggle only the bold bit.
            textSetStyle(.SelectionStart, .SelectionLength, "", 0, FontStyle.Bold)
        End With
    End Sub

    Private Sub tsTextItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextItalic.Click
        With rtxtTextTextbox
            textSetStyle(.SelectionStart, .SelectionLength, "", 0, FontStyle.Italic)
        End With
    End Sub

    Private Sub tsTextUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextUnderline.Click
        With rtxtTextTextbox
            textSetStyle(.SelectionStart, .SelectionLength, "", 0, FontStyle.Underline)
        End With
    End Sub

    Private Sub tsTextStrikeout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextStrikeout.Click
        With rtxtTextTextbox
            textSetStyle(.SelectionStart, .SelectionLength, "", 0, FontStyle.Strikeout)
        End With
    End Sub

    Private Sub tsBtnTextFontFace_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsBtnTextFontFace.DropDownItemClicked
        With rtxtTextTextbox
            ' Passing Regular with the clicked face changes only the font family and keeps every
            ' character's size and style bits.
            textSetStyle(.SelectionStart, .SelectionLength, e.ClickedItem.Text, 0, FontStyle.Regular)
        End With
    End Sub

    Private Sub tsTextOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextOK.Click
        ' OK passes True to TextHide and Cancel passes False, and these are the only two outcomes
        ' of the editor.
        TextHide(True)
    End Sub

    Private Sub tsTextCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnTextCancel.Click
        TextHide(False)
    End Sub
    '</TEXTEDITING>

    '<FILE>
    Private Sub tsFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileNew.Click
        newFile(True)
    End Sub

    Private Sub tsFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileOpen.Click
        ' Opening is abandoned when the user cancels the save prompt, so unsaved work is never
        ' dropped by surprise.
        If askToSaveChanges() = False Then
            Exit Sub
        End If

        If ofdMain.ShowDialog = Windows.Forms.DialogResult.OK Then
            openFile(ofdMain.FileName)
        End If
    End Sub

    Private Sub tsFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileSaveAs.Click
        If sfdMain.ShowDialog = Windows.Forms.DialogResult.OK Then
            saveFile(sfdMain.FileName)
        End If
    End Sub

    Private Sub miFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileExit.Click
        ' Application.Exit raises FormClosing, so the save prompt still runs and can stop the
        ' exit.
        Application.Exit()
    End Sub
    '</FILE>

    '<INSERT>
    Private Sub miInsertText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInsertText.Click
        mode = modes.text
        changeMode()
        ' The installed-font check runs only when text mode is entered while fontsLoaded is False.
        If fontsLoaded = False Then textLoadFonts()
        ' A white pen is the eraser colour, so text mode switches to black through the black
        ' button's handler, which also updates the selector.
        If currPen.Color = Color.White Then tsBtnBlack.PerformClick()
        changeWidth()
    End Sub

    Private Sub miInsertImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInsertImage.Click
        If ofdInsertPic.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' On a failed load picInsOpen returns False and nothing else happens.
            picInsOpen(ofdInsertPic.FileName)
        End If
    End Sub

    Private Sub miInsertPasteimg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInsertPasteimg.Click
        If Clipboard.ContainsImage Then
            ' The clipboard image is copied into a new Bitmap, and the frame is sized to it plus
            ' the border on each side, as in picInsOpen.
            picInsPicturebox.Image = New Bitmap(Clipboard.GetImage)
            picInsertBox.Size = picInsPicturebox.Image.Size + New Size(2 * resizeable.borderSize, 2 * resizeable.borderSize)
            picInsertBox.Location = New Point(0, 0)
            picInsShow()
        End If
    End Sub

    Private Sub miInsertPasteimg_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles miInsertPasteimg.Paint
        ' The paste item is enabled or disabled each time it paints, so it follows the clipboard
        ' without any clipboard events.
        miInsertPasteimg.Enabled = Clipboard.ContainsImage
    End Sub

    Private Sub miInsertEquation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInsertEquation.Click
        Dim eqDlg As New formInsertEquation

        Try
            If eqDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The dialog's LaTeX is kept in equInsStr because equInsRender renders it again
                ' and stores it with the image.
                equInsStr = eqDlg.latex
                equInsShow()
            End If
        Catch
            MessageBox.Show("There was en error with the Equation Editor.")
            ' On any error in the dialog or the preview, the dialog is closed and the mode returns
            ' to drawing.
            eqDlg.Close()
            equInsCancel()
        End Try
    End Sub
    '</INSERT>

End Class
