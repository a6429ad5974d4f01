' Part of the main form that keeps the page thumbnail strip, the cursor and the toolbar check
' marks in step with the current mode, pen colour, pen width and page background. It also draws
' strokes and items and splits marks when they are erased. Erasing builds a Region, either swept
' from the buffered eraser points or from circleErasePath, and replaces each mark on the current
' page with the point runs that CalculateIntersection.calculateIntersections returns for it.
' Documents are saved as the string "WBN", a Single version, then per page a background byte, an
' Int64 length and a block of item records that page.loadItems reads back. The saved flag tracks
' unsaved work for askToSaveChanges, and text typed into the rich text box becomes a text item
' only when TextHide renders it.
Imports System.IO

Partial Public Class formMain
    Inherits Form

    'Thumbnail functions
    Private Sub pageRearrangeThumbs()
        ' Stacks the thumbnails top to bottom with 10 px before and between them, each placed as
        ' if 100 px wide and centred; for example a 180 px panel gives x = (180 - 100) / 2 = 40.
        Dim y = 10
        ' When scrolled, AutoScrollPosition reads back as negative offsets, while setting it takes
        ' positive ones, which is why Math.Abs is applied when restoring it below.
        Dim oldScroll = New Point(panelPages.AutoScrollPosition.X, panelPages.AutoScrollPosition.Y)
        ' Scrolling to the origin first makes each Location an absolute position in the scrollable
        ' area; set while scrolled, every icon would be offset by the scroll amount.
        panelPages.AutoScrollPosition = New Point(0, 0)
        Dim x As Integer = (panelPages.Width - 100) / 2
        For n = 0 To pages.Count - 1
            pages(n).icon.Location = New Point(x, y)
            y += (pages(n).icon.Height + 10)
        Next
        panelPages.AutoScrollPosition = New Point(Math.Abs(oldScroll.X), Math.Abs(oldScroll.Y))
    End Sub

    ''' <summary>
    ''' Renumbers pages to their list index after pages are added, removed or moved, touching only
    ''' pages whose number changed; deleting page 1 of four turns old pages 2 and 3 into 1 and 2 and
    ''' leaves page 0 alone.
    ''' </summary>
    Private Sub pageRecalculateNumbers()
        For n = 0 To pages.Count - 1
            If pages(n).number <> n Then
                pages(n).number = n
                If pages(n).icon IsNot Nothing Then pages(n).icon.number = n
                pageRefreshThumb(n)
            End If
        Next
    End Sub


    'Menu switching
    Private Sub changeMode()
        ' Layout is suspended so the toolbar swaps below are laid out once. Text mode shows the
        ' text toolbar and an I-beam, while drawing, erase and select modes show the tool toolbar
        ' and close any open text box.
        Me.SuspendLayout()
        Select Case mode
            Case modes.drawing, modes.erase
                ' TextHide clears textEditing before calling back into changeMode, so this nested
                ' call does not run TextHide a second time.
                If textEditing Then TextHide()
                panelMain.Cursor = Cursors.Default
                miText.Visible = False
                tsTools.Visible = True
                tsText.Visible = False
            Case modes.text
                panelMain.Cursor = Cursors.IBeam
                miText.Visible = True
                tsTools.Visible = False
                tsText.Visible = True
            Case modes.select_
                If textEditing Then TextHide()
                panelMain.Cursor = Cursors.Default
                miText.Visible = False
                tsTools.Visible = True
                tsText.Visible = False
        End Select
        ' Every mode change drops the white eraser pen back to black, and changeColor then moves
        ' the check marks to match.
        If currPen.Color = Color.White Then
            currPen.Color = Color.Black
            changeColor()
        End If
        Me.ResumeLayout()
        circleEraseReady = False
    End Sub

    ''' <summary>
    ''' Clears every colour button on both toolbars, then checks the one matching currPen.Color.
    ''' Select Case on Color compares names as well as values, so only the named colours listed
    ''' match; an equal colour built from ARGB values checks nothing. The eraser has no text toolbar
    ''' counterpart.
    ''' </summary>
    Private Sub changeColor()

        tsBtnBlack.Checked = False
        tsBtnBlue.Checked = False
        tsBtnRed.Checked = False
        tsBtnGreen.Checked = False
        tsBtnColor.Checked = False
        tsBtnEraser.Checked = False

        tsBtnTextBlack.Checked = False
        tsBtnTextBlue.Checked = False
        tsBtnTextRed.Checked = False
        tsBtnTextGreen.Checked = False
        tsBtnTextColor.Checked = False

        Select Case currPen.Color
            Case Color.Black
                tsBtnBlack.Checked = True
                tsBtnTextBlack.Checked = True
            Case Color.Blue
                tsBtnBlue.Checked = True
                tsBtnTextBlue.Checked = True
            Case Color.Red
                tsBtnRed.Checked = True
                tsBtnTextRed.Checked = True
            Case Color.Green
                tsBtnGreen.Checked = True
                tsBtnTextGreen.Checked = True
            ' The four extra colours share one button on each toolbar, whose picture and label
            ' follow currOtherColor rather than the pen.
            Case Color.Yellow, Color.Aqua, Color.LightPink, Color.Lime
                tsBtnColor.Checked = True
                tsBtnTextColor.Checked = True
                changeOtherColor()
            Case Color.White
                tsBtnEraser.Checked = True
        End Select
        ' Any colour change discards the outline gathered so far for circleErase.
        circleErasePath = New Drawing2D.GraphicsPath()
    End Sub

    ''' <summary>
    ''' Updates both shared colour buttons together; a currOtherColor outside the four cases leaves
    ''' their image and text as they were. Pink uses the magenta marker picture.
    ''' </summary>
    Private Sub changeOtherColor()
        Select Case currOtherColor
            Case Color.Yellow
                tsBtnColor.Image = My.Resources.yellow_marker
                tsBtnColor.Text = "Yellow"
                tsBtnTextColor.Image = My.Resources.yellow_marker
                tsBtnTextColor.Text = "Yellow"
            Case Color.Aqua
                tsBtnColor.Image = My.Resources.aqua_marker
                tsBtnColor.Text = "Aqua"
                tsBtnTextColor.Image = My.Resources.aqua_marker
                tsBtnTextColor.Text = "Aqua"
            Case Color.LightPink
                tsBtnColor.Image = My.Resources.magenta_marker
                tsBtnColor.Text = "Pink"
                tsBtnTextColor.Image = My.Resources.magenta_marker
                tsBtnTextColor.Text = "Pink"
            Case Color.Lime
                tsBtnColor.Image = My.Resources.lime_marker
                tsBtnColor.Text = "Lime Green"
                tsBtnTextColor.Image = My.Resources.lime_marker
                tsBtnTextColor.Text = "Lime Green"
        End Select
    End Sub

    ''' <summary>
    ''' Width buttons are checked only in drawing mode and only for widths 2, 5 and 10; any other
    ''' width, or erase or select mode, leaves all of them clear, and text mode checks the
    ''' insert-text button instead.
    ''' </summary>
    Private Sub changeWidth()
        tsBtnWidthsmall.Checked = False
        tsBtnWidthMedium.Checked = False
        tsBtnWidthLarge.Checked = False
        tsBtnInserttext.Checked = False
        If mode = modes.drawing Then
            Select Case currPen.Width
                Case 2
                    tsBtnWidthsmall.Checked = True
                Case 5
                    tsBtnWidthMedium.Checked = True
                Case 10
                    tsBtnWidthLarge.Checked = True
            End Select
        ElseIf mode = modes.text Then
            tsBtnInserttext.Checked = True
        End If
    End Sub

    Private Sub changeBackground()
        tsBkgdWhite.Checked = False
        tsBkgdBlack.Checked = False
        tsBkgdGrid.Checked = False
        tsBkgdBlackGrid.Checked = False
        tsBkgdPolar.Checked = False
        tsBkgdIsometric.Checked = False
        ' Is compares object identity, so the page background must be one of the shared brush
        ' instances; any other brush leaves every item clear and the toolbar picture unchanged.
        If currPage.background Is whiteBrush Then
            tsBkgdWhite.Checked = True
            tsBackground.Image = My.Resources.thumbnailWhite
        ElseIf currPage.background Is blackBrush Then
            tsBkgdBlack.Checked = True
            tsBackground.Image = My.Resources.thumbnailBlack
        ElseIf currPage.background Is gridlineBrush Then
            tsBkgdGrid.Checked = True
            tsBackground.Image = My.Resources.thumbnailGrid
        ElseIf currPage.background Is blackGridlineBrush Then
            tsBkgdBlackGrid.Checked = True
            tsBackground.Image = My.Resources.thumbnailGridBlack
        ElseIf currPage.background Is polarBrush Then
            tsBkgdPolar.Checked = True
            tsBackground.Image = My.Resources.thumbnailPolar
        ElseIf currPage.background Is isometricBrush Then
            tsBkgdIsometric.Checked = True
            tsBackground.Image = My.Resources.thumbnailIsometric
        End If
    End Sub

    Private Sub changeCurrThumbnail()
        If currPage Is Nothing Then Return
        ' The rearrange follows the refresh because thumbnail positions are built from each icon's
        ' Height.
        pageRefreshThumb(currPage.number)
        pageRearrangeThumbs()
    End Sub


    'Drag
    Private Sub refreshScrollbar()
        ' With Maximum at height - 1 and LargeChange at the viewport height, the largest Value the
        ' user can reach is height - panel height; a 3000 px page in a 600 px panel stops at 2400,
        ' the top of the last screenful. Math.Max keeps Maximum at 0 for an empty page.
        scrlbrMain.Maximum = Math.Max(0, currPage.size.Height - 1)
        scrlbrMain.LargeChange = panelMain.Height
        ' A panel of zero height would give LargeChange 0, so it is held at 1.
        If scrlbrMain.LargeChange = 0 Then scrlbrMain.LargeChange = 1
    End Sub


    'Pressure
    Private Sub drawCurve(ByVal gr As Graphics,
                          ByVal pts As List(Of Point),
                          ByVal p As Pen)
        ' Pen is a reference type, so the width and brush changes below act on the caller's pen
        ' and must be undone before returning. As eraser, it is five times wider and paints the
        ' page background brush, so erased areas show the grid or pattern again.
        Dim eraser As Boolean = p.Color = Color.White
        If eraser Then
            With p
                .Width *= 5
            End With
            p.Brush = currPage.background
        End If
        Select Case pts.Count
            Case 0
            ' A single point is drawn as a segment 0.01 px long, since a zero-length line gives
            ' nothing to stroke; an empty list draws nothing.
            Case 1
                gr.DrawLine(p, New PointF(pts(0).X, pts(0).Y) + New SizeF(0.01, 0.01), pts(0))
            Case 2
                gr.DrawLine(p, pts(0), pts(1))
            Case Else
                gr.DrawLines(p, pts.ToArray)
        End Select
        ' The colour is read once above; a pen holding a texture brush has none to read.
        If eraser Then
            With p
                ' Dividing by 5 undoes the earlier widening, so a width of 10 goes to 50 for
                ' drawing and back to 10.
                .Width /= 5
            End With
            ' Restoring the named colour White keeps the pen recognisable as the eraser.
            p.Color = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Fills gaps by inserting the midpoint between neighbours farther apart than delta; i -= 1
    ''' cancels the increment so the same pair is tested again with its new midpoint. The passed
    ''' list itself is changed and returned. With delta 2, (0,0),(8,0) becomes
    ''' (0,0),(2,0),(4,0),(6,0),(8,0).
    ''' </summary>
    Private Function interpolatePoints(ByVal pts As List(Of Point),
                                       Optional ByVal delta As Double = 2) As List(Of Point)
        Dim d As Double
        Dim i As Integer = 0
        While i <= pts.Count - 2
            d = distance(pts(i), pts(i + 1))
            If d > delta Then
                ' Point takes Integers, so halves are rounded to even: the midpoint of x = 0 and x
                ' = 3 lands on 2.
                pts.Insert(i + 1, New Point((pts(i).X + pts(i + 1).X) * 0.5,
                                            (pts(i).Y + pts(i + 1).Y) * 0.5))
                i -= 1
            End If
            i += 1
        End While
        Return pts
    End Function

    ''' <summary>
    ''' Works on a copy, so the caller's list is left unchanged; Point + Size adds the offset to
    ''' each point.
    ''' </summary>
    Private Function translatePtList(ByVal pts As List(Of Point),
                                     ByVal offset As Size) As List(Of Point)
        Dim pts_offsetted = clonePtList(pts)
        For i = 0 To pts_offsetted.Count - 1
            pts_offsetted(i) += offset
        Next
        Return pts_offsetted
    End Function

    ''' <summary>
    ''' Also returns a copy; each product is rounded to an Integer, so (10,7) scaled by 0.5 gives
    ''' (5,4), as 3.5 rounds to even.
    ''' </summary>
    Private Function scalePtList(ByVal pts As List(Of Point),
                                 ByVal scale As SizeF) As List(Of Point)
        Dim pts_scaled = clonePtList(pts)
        For i = 0 To pts_scaled.Count - 1
            pts_scaled(i) = New Point(pts_scaled(i).X * scale.Width,
                                      pts_scaled(i).Y * scale.Height)
        Next
        Return pts_scaled
    End Function

    Private Function clonePtList(ByVal pts As List(Of Point)) As List(Of Point)
        Dim pts_cloned As New List(Of Point)
        For Each p In pts
            pts_cloned.Add(p)
        Next
        Return pts_cloned
    End Function


    'Eraser
    Private Sub eraserClearLines()
        ' Builds the area swept by the eraser, a circle of currPen.Width * 5 around each buffered
        ' point plus a band joining each pair of neighbours, then cuts every mark on the current
        ' page against it. The factor 5 matches the widening in drawCurve.
        Dim i, j As Integer
        Dim eraserRegion = New Region(Rectangle.Empty)
        Dim eraserSize As Integer = currPen.Width * 5
        Dim eraserCurve As Drawing2D.GraphicsPath
        Dim addition As Boolean = False
        Dim gradAngle As Double
        Dim xOffset, yOffset As Single
        Dim includedPts As List(Of List(Of Point))

        ' The buffered points are moved down by currScrollPos into page coordinates, in which
        ' marks are stored; pointBuffer holds the shifted list after this call.
        pointBuffer = translatePtList(pointBuffer, New Size(0, currScrollPos))
        'Add erase points to region
        For i = 0 To pointBuffer.Count - 1
            eraserCurve = New Drawing2D.GraphicsPath
            eraserCurve.AddEllipse(CSng(pointBuffer(i).X - eraserSize / 2), CSng(pointBuffer(i).Y - eraserSize / 2), eraserSize, eraserSize)
            eraserRegion.Union(eraserCurve)
            eraserCurve.Dispose()
            If i > 0 Then
                eraserCurve = New Drawing2D.GraphicsPath
                ' Atan2 of (-dx, dy) is the direction at right angles to the segment, and the
                ' offsets reach half the eraser size along it. From (0,0) to (10,0) with size 10
                ' the angle is -pi/2, giving offsets (0,-5), so the band runs from y = -5 to y =
                ' 5.
                gradAngle = Math.Atan2(0 - pointBuffer(i).X + pointBuffer(i - 1).X, pointBuffer(i).Y - pointBuffer(i - 1).Y)
                xOffset = Math.Cos(gradAngle) * eraserSize / 2
                yOffset = Math.Sin(gradAngle) * eraserSize / 2
                eraserCurve.AddPolygon(New PointF() {New PointF(pointBuffer(i - 1).X + xOffset, pointBuffer(i - 1).Y + yOffset),
                                                     New PointF(pointBuffer(i).X + xOffset, pointBuffer(i).Y + yOffset),
                                                     New PointF(pointBuffer(i).X - xOffset, pointBuffer(i).Y - yOffset),
                                                     New PointF(pointBuffer(i - 1).X - xOffset, pointBuffer(i - 1).Y - yOffset)})
                eraserRegion.Union(eraserCurve)
                eraserCurve.Dispose()
            End If
        Next

        'Delete points in erase region
        i = 0
        While i <= currPage.marks.Count - 1
            ' The mark's own pen width is passed along, so the stroke's thickness is counted
            ' against the region.
            includedPts = CalculateIntersection.calculateIntersections(currPage.marks(i).pts, eraserRegion, currPage.marks(i).pen.Width)
            With currPage.marks(i)
                ' With two or more runs, the first refills the existing mark in place, and each
                ' further non-empty run becomes a new mark, sharing the same Pen object, inserted
                ' just after it. i moves past each inserted mark so it is not cut again in this
                ' pass.
                If includedPts.Count >= 2 Then
                    .pts.RemoveRange(0, .pts.Count)
                    .pts.AddRange(includedPts(0))
                    For j = 1 To includedPts.Count - 1
                        If includedPts(j).Count <> 0 Then
                            currPage.marks.Insert(i + 1, New mark(.pen, includedPts(j)))
                            i += 1
                        End If
                    Next
                ElseIf includedPts(0).Count = 0 Then
                    currPage.marks.RemoveAt(i)
                    i -= 1
                Else
                    ' A single surviving run replaces the points with a copy of that run.
                    .pts = includedPts(0).GetRange(0, includedPts(0).Count)
                End If
            End With
            i += 1
        End While
        eraserRegion.Dispose()
    End Sub

    Private Sub circleErase()
        'Preserve points within circle
        Dim eraserRegion = New Region(circleErasePath)
        Dim includedPts As List(Of List(Of Point))
        Dim i As Integer = 0
        Dim j As Integer
        i = 0
        ' Uses the same splitting as eraserClearLines, but against the region built from
        ' circleErasePath; a mark whose single run has as many points as before keeps its list
        ' untouched.
        While i <= currPage.marks.Count - 1
            includedPts = CalculateIntersection.calculateIntersections(currPage.marks(i).pts, eraserRegion, currPage.marks(i).pen.Width)
            With currPage.marks(i)
                If includedPts.Count >= 2 Then
                    .pts.RemoveRange(0, .pts.Count)
                    .pts.AddRange(includedPts(0))
                    For j = 1 To includedPts.Count - 1
                        If includedPts(j).Count <> 0 Then
                            currPage.marks.Insert(i + 1, New mark(.pen, includedPts(j)))
                            i += 1
                        End If
                    Next
                ElseIf includedPts(0).Count = 0 Then
                    currPage.marks.RemoveAt(i)
                    i -= 1
                ElseIf .pts.Count <> includedPts(0).Count Then
                    .pts = includedPts(0)
                End If
            End With
            i += 1
        End While
    End Sub


    'Set up new file
    Private Sub newFile(ByVal createNewPage As Boolean)
        ' Empties the document and the thumbnail panel and resets the outline-erase state. An
        ' empty document has nothing to lose, so saved becomes True.
        pages.Clear()
        panelPages.Controls.Clear()
        circleEraseReady = False
        circleErasePath = New Drawing2D.GraphicsPath
        If createNewPage Then pageCreate()
        saved = True
    End Sub


    'Open document
    Private Sub openFile(ByVal url As String)
        Dim bkgd As Byte
        ' Existing pages are cleared first, so only pages read from the file remain.
        newFile(False)
        Try
            'Open document and read
            Using br As New BinaryReader(New FileStream(url, FileMode.Open))

                'Read file authentication
                If br.ReadString <> "WBN" Then Throw New Exception
                ' Any bad header, a version above 2, or a read past the end throws and falls
                ' through to the Catch below.
                If br.ReadSingle > 2 Then Throw New Exception

                'Read pages
                While br.BaseStream.Position < br.BaseStream.Length

                    'Read page attributes
                    currPage = Nothing
                    bkgd = br.ReadByte
                    ' The Int64 byte length of this page's item block, matching the length that
                    ' saveFile writes after the background byte.
                    Dim stream_length As Long = br.ReadInt64

                    'Create page and read items
                    pageCreate()
                    ' The block is read whole into its own stream, so loadItems cannot read on
                    ' into the next page.
                    Dim ms As New MemoryStream(br.ReadBytes(stream_length))
                    currPage.loadItems(ms)
                    currPage.background = convertEnumToBackground(bkgd)
                    changeCurrThumbnail()
                    currPage.icon.BorderStyle = BorderStyle.None
                    ms.Dispose()
                End While

                currPage = Nothing
                ' The first page is shown once all pages are read; currPage is cleared before the
                ' switch.
                pageSwitch(0)
            End Using
            saved = True
        Catch
            MessageBox.Show("There was an error reading the file.")
            ' With no page read, a fresh blank one is left to draw on.
            If pages.Count = 0 Then newFile(True)
        End Try
    End Sub


    'Save document
    Private Sub saveFile(ByVal url As String)
        ' FileMode.Create empties any existing file before writing.
        Using bw As New BinaryWriter(New FileStream(url, FileMode.Create))
            Dim ms = New MemoryStream
            Dim mdata = New MemoryStream

            'Write file authentication and version
            bw.Write("WBN")
            ' The ! suffix makes this a Single, matching the ReadSingle in openFile.
            bw.Write(2.0!)

            'Write pages
            For Each p As page In pages

                'Write page details, then render
                mdata = New MemoryStream
                Using bwpage As New BinaryWriter(mdata)
                    ' The background byte goes straight to the file ahead of the page block, while
                    ' item records go into mdata, because the block's length has to be known
                    ' before the block can be written.
                    bw.Write(convertBackgroundToEnum(p.background))
                    For Each mk In p.marks
                        ' Each mark is turned into an item and written before the page's items, in
                        ' the same record form: type, location bytes, size bytes, an Int64 data
                        ' length, then the data.
                        Dim i = mk.toItem
                        bwpage.Write(i.type)
                        bwpage.Write(item.pointToBytes(i.location))
                        bwpage.Write(item.pointToBytes(i.size))
                        ms = New MemoryStream
                        ms.Write(i.data, 0, i.data.Length)
                        bwpage.Write(ms.Length)
                        bwpage.Write(ms.ToArray)
                        ms.Close()
                    Next
                    For Each i In p.items
                        bwpage.Write(i.type)
                        bwpage.Write(item.pointToBytes(i.location))
                        bwpage.Write(item.pointToBytes(i.size))
                        ms = New MemoryStream
                        ms.Write(i.data, 0, i.data.Length)
                        bwpage.Write(ms.Length)
                        bwpage.Write(ms.ToArray)
                        ms.Close()
                    Next
                    ' Writes the Int64 length and then the bytes of this page's block, which
                    ' openFile reads with ReadInt64 and ReadBytes.
                    bw.Write(mdata.Length)
                    bw.Write(mdata.ToArray)
                    mdata.Close()
                End Using
            Next
        End Using

        ' Only reached when every write succeeds; an exception leaves saved unchanged and passes
        ' to the caller.
        saved = True
    End Sub

    Private Function askToSaveChanges() As Boolean
        If Not saved Then
            Select Case MessageBox.Show("Do you want to save changes?",
                                        "Whiteboard Notepad",
                                        MessageBoxButtons.YesNoCancel)
                ' True lets the caller continue; Cancel, or a Save As that was cancelled, returns False.
                Case vbYes
                    ' PerformClick runs the Save As handler before returning, and its outcome is
                    ' read back through saved.
                    miFileSaveAs.PerformClick()
                    Return saved
                Case vbNo
                    Return True
                Case vbCancel
                    Return False
            End Select
        End If
        Return True
    End Function

    'Byte Translation
    Private Function convertBackgroundToEnum(ByVal bkgdBrush As TextureBrush) As backgrounds
        ' Matches on object identity with the shared brushes; any other brush is written as white.
        If bkgdBrush Is gridlineBrush Then Return backgrounds.grid
        If bkgdBrush Is isometricBrush Then Return backgrounds.isometric
        If bkgdBrush Is polarBrush Then Return backgrounds.polar
        If bkgdBrush Is whiteBrush Then Return backgrounds.white
        If bkgdBrush Is blackBrush Then Return backgrounds.black
        If bkgdBrush Is blackGridlineBrush Then Return backgrounds.blackgrid
        Return backgrounds.white
    End Function

    Private Function convertEnumToBackground(ByVal bkgd As Byte) As TextureBrush
        ' Any byte outside the known values loads as the white background instead of failing the
        ' open.
        If bkgd = backgrounds.grid Then Return gridlineBrush
        If bkgd = backgrounds.isometric Then Return isometricBrush
        If bkgd = backgrounds.polar Then Return polarBrush
        If bkgd = backgrounds.white Then Return whiteBrush
        If bkgd = backgrounds.black Then Return blackBrush
        If bkgd = backgrounds.blackgrid Then Return blackGridlineBrush
        Return whiteBrush
    End Function


    'Items
    Private Sub itemDraw(ByVal g As Graphics, ByVal i As item)
        ' Items are kept in page coordinates and drawn moved up by currScrollPos. Image and
        ' equation bitmaps are decoded on first draw and cached on the item.
        Select Case i.type
            Case item.types.text
                Dim enc As New Text.UTF8Encoding
                ' Text item data is RTF stored as UTF-8 by textRender and decoded with the same
                ' encoding here.
                textDraw(enc.GetString(i.data), i.location - New Size(0, currScrollPos), Size, g)
            Case item.types.image
                If Not i.imgCacheLoaded Then
                    i.imgCache = New Bitmap(New MemoryStream(i.data))
                    i.imgCacheLoaded = True
                End If
                g.DrawImage(i.imgCache, New Rectangle(i.location - New Size(0, currScrollPos), i.size))
            Case item.types.equation
                If Not i.imgCacheLoaded Then
                    Using ms As New MemoryStream(i.data),
                        br As New BinaryReader(ms)
                        ' Equation data starts with a length-prefixed string, skipped here;
                        ' everything after it is the picture that gets drawn.
                        br.ReadString()
                        Dim imgBuffer() As Byte = br.ReadBytes(br.BaseStream.Length - br.BaseStream.Position)
                        i.imgCache = New Bitmap(New MemoryStream(imgBuffer))
                    End Using
                    i.imgCacheLoaded = True
                End If
                g.DrawImage(i.imgCache, New Rectangle(i.location - New Size(0, currScrollPos), i.size))
        End Select
    End Sub

    'Text
    Private Sub textLoadbox()
        ' The rich text box is hosted inside a resizeable wrapper on panelMain, and its font is
        ' set through obj.
        rtxtText = New resizeable(rtxtTextTextbox)
        panelMain.Controls.Add(rtxtText)

        rtxtTextTextbox.ScrollBars = RichTextBoxScrollBars.None
        rtxtTextTextbox.BorderStyle = BorderStyle.None
        rtxtText.obj.Font = New Font("Microsoft Sans Serif", 14.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    End Sub

    ''' <summary>
    ''' Each edit starts empty at the given point with a 200 by 100 box, and focus goes to it so
    ''' typing lands in the box.
    ''' </summary>
    Private Sub textShow(ByVal coord As Point)
        rtxtTextTextbox.Clear()
        rtxtText.Location = coord
        rtxtText.Size = New Size(200, 100)
        rtxtText.Visible = True
        rtxtText.Focus()
    End Sub

    ''' <summary>
    ''' textEditing is cleared first so the changeMode call below does not call back into this
    ''' method. With render False the typed text is thrown away.
    ''' </summary>
    Private Sub TextHide(Optional ByVal render As Boolean = True)
        textEditing = False
        If render Then textRender()
        ' Leaving text mode returns to drawing; a mode chosen through changeMode is kept.
        If mode = modes.text Then mode = modes.drawing
        changeMode()
        changeWidth()
        rtxtText.Visible = False
    End Sub

    ''' <summary>
    ''' Turns the box contents into a text item on the current page.
    ''' </summary>
    Private Sub textRender()
        Dim enc As New Text.UTF8Encoding
        ' Mono's Rtf writes a character above 255 as \' and four hex digits, which no RTF reader
        ' takes back, and after an escaped brace or backslash it doubles the backslash of such
        ' escapes. Each escape of a character above 127 becomes \u and its code.
        Dim rtf As String = rtxtTextTextbox.Rtf
        For Each c As Char In rtxtTextTextbox.Text.Distinct()
            If AscW(c) > 127 Then rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "\\?\\'" & Hex(AscW(c)), "\u" & AscW(c) & "?")
        Next
        ' The stored rectangle moves from the wrapper's frame to the text area by adding the
        ' border, and currScrollPos turns screen y into page y, undone again when itemDraw
        ' subtracts it.
        currPage.items.Add(New item(item.types.text,
                                    enc.GetBytes(rtf),
                                    New Rectangle(rtxtText.Location.X + resizeable.borderSize + 1,
                                                  rtxtText.Location.Y -
                                                    CInt(0.3076 * rtxtTextTextbox.Font.SizeInPoints - 0.9643) * 0 + currScrollPos + resizeable.borderSize,
                                                  rtxtText.obj.Width, rtxtText.obj.Height)))
    End Sub


End Class
