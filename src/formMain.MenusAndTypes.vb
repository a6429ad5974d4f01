' Handles the settings, help and text menus and defines the nested types that hold a document's
' pages. A page keeps its pen strokes as marks and everything else as items, where an item is a
' type code plus a byte blob placed at a location with a size. Marks become items through toItem
' and come back through the mark(item) constructor, using the shared byte helpers on item.
' loadItems rebuilds a page from a stream of such records, and generateThumb renders the page's
' items and marks into a small numbered preview.
Partial Public Class formMain
    Inherits Form

    ''' <summary>
    ''' CSng throws on text it cannot read as a number in the current culture, so the Catch puts the
    ''' last accepted tension back in the box and the field keeps its previous value.
    ''' </summary>
    Private Sub mitxtSettingsTension_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mitxtSettingsTension.Leave
        Try
            'If valid entry, record it
            tension = CSng(mitxtSettingsTension.Text)
        Catch
            'If invalid entry, revert to previous tension
            mitxtSettingsTension.Text = tension.ToString
        End Try
    End Sub

    Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click
        formAbout.ShowDialog()
    End Sub

    Private Sub miTextFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTextFont.Click
        ' The font is applied only when the user confirms, so cancelling leaves the textbox font
        ' unchanged.
        If fntdText.ShowDialog = Windows.Forms.DialogResult.OK Then
            rtxtTextTextbox.Font = fntdText.Font
        End If
    End Sub

    Private Sub miTextSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTextSmall.Click
        ' Only the family name and point size are passed, so any bold or italic style on the
        ' current font is dropped; the medium and large items below do the same at 26 and 48
        ' points.
        rtxtTextTextbox.Font = New Font(rtxtTextTextbox.Font.Name, 14)
    End Sub

    Private Sub miTextMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTextMedium.Click
        rtxtTextTextbox.Font = New Font(rtxtTextTextbox.Font.Name, 26)
    End Sub

    Private Sub miTextLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTextLarge.Click
        rtxtTextTextbox.Font = New Font(rtxtTextTextbox.Font.Name, 48)
    End Sub

    Private Sub miTextInsertSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTextInsertSymbol.Click
        Dim insertForm As New formSymbol
        insertForm.ShowDialog()
        ' The dialog has already closed by this point, so a symbol chosen while no text is being
        ' edited is thrown away.
        If textEditing Then
            Dim insertionPoint As Integer = rtxtTextTextbox.SelectionStart
            rtxtTextTextbox.Text = rtxtTextTextbox.Text.Insert(insertionPoint, insertForm.charsToInsert)
            ' For example, inserting two characters at position 5 leaves the caret at 7, just
            ' after the inserted text.
            rtxtTextTextbox.SelectionStart = insertionPoint + insertForm.charsToInsert.Length  'some symbols are more than one character long
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after charsToInsert has been read.
        insertForm.Dispose()
    End Sub

    Private Sub rtxtTextTextbox_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtxtTextTextbox.SelectionChanged
        rTxtTextbox_SelectionChanged()
    End Sub

    ''' <summary>
    ''' number is zero-based, as the thumbnail label shows number + 1.
    ''' </summary>
    Private Class page
        Public number As Integer
        Public marks As New List(Of mark)
        Public items As New List(Of item)
        Public size As Size
        Public background As TextureBrush
        Public scrollPos As Integer
        Public thumbnail As Bitmap
        Public icon As pagePicturebox

        Sub New(ByVal num As Integer, ByVal size As Size, ByVal background As TextureBrush, ByVal scrollpos As Integer)
            number = num
            Me.size = size
            Me.background = background
            Me.scrollPos = scrollpos
        End Sub

        Sub generateThumb()
            ' The width is fixed at 100 and the height keeps the page's aspect ratio, so an 800 by
            ' 600 page gives 100 * 600 / 800 = 75; size.Width must not be zero.
            Dim thumbHeight As Integer = 100 * size.Height / size.Width
            Dim bmp As New Bitmap(100, thumbHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                ' The background brush is checked by reference against the two shared black
                ' brushes, so only those get a black fill and every other background gets white,
                ' with no gridlines drawn.
                If Me.background Is blackBrush OrElse Me.background Is blackGridlineBrush Then
                    g.FillRectangle(Brushes.Black, 0, 0, bmp.Width, bmp.Height)
                Else
                    g.FillRectangle(Brushes.White, 0, 0, bmp.Width, bmp.Height)
                End If
                ' The same factor is used on both axes so the drawing keeps its proportions. Items
                ' are drawn before marks, so strokes appear on top.
                g.ScaleTransform(100 / size.Width, 100 / size.Width)
                For Each i As item In Me.items
                    formMain.itemDraw(g, i)
                Next
                For Each m As mark In Me.marks
                    formMain.drawCurve(g, m.pts, m.pen)
                Next
                ' The transform is reset so the page label and border are drawn at real pixel size
                ' and are not scaled down.
                g.ResetTransform()
                ' The label box is measured from the one-based number and grown by 2 pixels on
                ' each side, so page 0 gets a small box reading "1".
                Dim rect As New Rectangle(New Point(0, 0), g.MeasureString(CStr(number + 1), SystemFonts.DefaultFont).ToSize)
                rect.Inflate(2, 2)
                g.FillRectangle(Brushes.White, rect)
                g.DrawRectangle(Pens.Black, rect)
                g.DrawString(CStr(number + 1), SystemFonts.DefaultFont, Brushes.Black, 1, 1)
                ' Width - 1 and Height - 1 keep the right and bottom edges of the border inside
                ' the bitmap.
                g.DrawRectangle(Pens.Black, 0, 0, bmp.Width - 1, bmp.Height - 1)
            End Using
            thumbnail = bmp
        End Sub

        ''' <summary>
        ''' Each record is an Int32 type, a location point, a size stored as a point, an Int64 byte
        ''' length and then that many data bytes. Reading stops when PeekChar reports the end of the
        ''' stream. Disposing the reader also closes buffer.
        ''' </summary>
        Sub loadItems(ByVal buffer As IO.MemoryStream)
            Using br As New IO.BinaryReader(buffer)
                Do Until br.PeekChar < 0
                    Dim type As item.types
                    Dim location As Point
                    Dim size As Size
                    Dim length As Long
                    type = CType(br.ReadInt32(), item.types)
                    location = item.BinReadPoint(br)
                    size = New Size(item.BinReadPoint(br))
                    length = br.ReadInt64
                    ' Mark records are decoded back into pen strokes. Every other type is stored
                    ' unchanged as an item.
                    If type = item.types.mark Then
                        marks.Add(New mark(New item(type, br.ReadBytes(CInt(length)), location, size)))
                    Else
                        items.Add(New item(type, br.ReadBytes(CInt(length)), location, size))
                    End If
                Loop
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' A typed list of pages. Remove reports a bad index in a message box instead of throwing,
    ''' while Insert and Item leave range checks to the underlying list.
    ''' </summary>
    Private Class pageCollection : Inherits CollectionBase

        Public Sub Add(ByVal page As page)
            List.Add(page)
        End Sub

        Public Sub Remove(ByVal index As Integer)
            If index < 0 OrElse index > List.Count - 1 Then
                MessageBox.Show("Index not valid")
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Public Sub Insert(ByVal page As page, ByVal index As Integer)
            List.Insert(index, page)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As page
            Get
                Return CType(List(index), page)
            End Get
        End Property

    End Class 'pageCollection

    Private Class pagePicturebox : Inherits PictureBox
        Public number As Integer

        ''' <summary>
        ''' The picture box takes the thumbnail's exact size, and num links it back to its page.
        ''' </summary>
        Sub New(ByVal num As Integer, ByVal img As Bitmap, ByVal location As Point)
            Me.Image = img
            Me.Size = img.Size
            Me.Location = location
            Me.number = num
        End Sub

    End Class

    Private Class mark
        Public pen As Pen
        Public pts As New List(Of Point)

        Sub New()

        End Sub

        Sub New(ByVal p As Pen)
            ' The pen is cloned so that later changes to the caller's pen do not change this
            ' stroke.
            pen = CType(p.Clone(), Pen)
        End Sub

        Sub New(ByVal p As Pen, ByVal pts As List(Of Point))
            pen = CType(p.Clone(), Pen)
            ' The point list is stored as passed and is not copied.
            Me.pts = pts
        End Sub

        ''' <summary>
        ''' This reads the layout written by toItem: a pen, then 8-byte points up to the end of the
        ''' data. A non-mark item throws ArgumentException.
        ''' </summary>
        Sub New(ByVal i As item)
            If i.type <> item.types.mark Then
                Throw New ArgumentException()
            Else
                Using ms As New IO.MemoryStream(i.data)
                    Using br As New IO.BinaryReader(ms)
                        pen = item.BinReadPen(br)
                        Do Until br.BaseStream.Length - br.BaseStream.Position <= 0
                            pts.Add(item.BinReadPoint(br))
                        Loop
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Produces text such as "(1,2) (3,4) ", which includes a trailing space.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim m As New Text.StringBuilder
            For Each p As Point In pts
                m.Append("(" & p.X.ToString & "," & p.Y.ToString & ") ")
            Next
            Return m.ToString
        End Function

        ''' <summary>
        ''' The data is 4 bytes of ARGB, 4 bytes of width and 8 bytes per point, so three points
        ''' give 32 bytes. Location and size are zero because the points themselves carry the
        ''' position.
        ''' </summary>
        Public Function toItem() As item
            Dim pointsAry() As Point = pts.ToArray
            Dim data As New List(Of Byte)
            data.AddRange(item.penToBytes(pen))
            For Each point As Point In pointsAry
                data.AddRange(item.pointToBytes(point))
            Next
            Return New item(item.types.mark, data.ToArray, New Point(0, 0), New Size(0, 0))
        End Function

    End Class

    ''' <summary>
    ''' data means something only together with type. imgCacheLoaded starts False, so imgCache is
    ''' empty until something fills it.
    ''' </summary>
    Private Class item
        Enum types As Integer
            unknown = -1
            text = 1
            image = 2
            equation = 3
            mark = 4
        End Enum

        Public type As types
        Public data() As Byte
        Public location As Point
        Public size As Size
        Public imgCacheLoaded As Boolean = False
        Public imgCache As Bitmap

        Sub New(ByVal type As types, ByVal data() As Byte, ByVal location As Point, ByVal size As Size)
            Me.type = type
            Me.data = data
            Me.location = location
            Me.size = size
        End Sub

        Sub New(ByVal type As types, ByVal data() As Byte, ByVal rectangle As Rectangle)
            Me.type = type
            Me.data = data
            location = rectangle.Location
            size = rectangle.Size
        End Sub

        ''' <summary>
        ''' X is written before Y, 4 bytes each, which is the order BinReadPoint reads them back.
        ''' </summary>
        Public Shared Function pointToBytes(ByVal p As Point) As Byte()
            Dim data As New List(Of Byte)(BitConverter.GetBytes(p.X))
            data.AddRange(BitConverter.GetBytes(p.Y))
            Return data.ToArray()
        End Function

        ''' <summary>
        ''' Only the color and width are written, so other pen settings such as dash style are lost
        ''' when BinReadPen reads the bytes back.
        ''' </summary>
        Public Shared Function penToBytes(ByVal p As Pen) As Byte()
            Dim data As New List(Of Byte)(colorToBytes(p.Color))
            data.AddRange(BitConverter.GetBytes(p.Width))
            Return data.ToArray()
        End Function

        Public Shared Function colorToBytes(ByVal c As Color) As Byte()
            Return BitConverter.GetBytes(c.ToArgb)
        End Function

        Public Shared Function BinReadPoint(ByVal br As IO.BinaryReader) As Point
            Dim location As New Point
            With location
                .X = br.ReadInt32
                .Y = br.ReadInt32
            End With
            Return location
        End Function

        Public Shared Function BinReadPen(ByVal br As IO.BinaryReader) As Pen
            Dim p As New Pen(BinReadColor(br))
            p.Width = br.ReadSingle()
            Return p
        End Function

        ''' <summary>
        ''' FromArgb reverses ToArgb, so a named color comes back as an unnamed color with the same
        ''' ARGB value.
        ''' </summary>
        Public Shared Function BinReadColor(ByVal br As IO.BinaryReader) As Color
            Return Color.FromArgb(br.ReadInt32())
        End Function

    End Class 'item

    Enum modes As Byte
        drawing = 0
        text = 1
        picture = 2
        equation = 3
        [erase] = 4
        select_ = 5
    End Enum

    Enum backgrounds As Byte
        white = 0
        black = 1
        grid = 2
        blackgrid = 3
        polar = 4
        isometric = 5
    End Enum

End Class 'formMain

''' <summary>
''' DoubleBuffered is protected on Panel, so a subclass is needed to switch it on and draw without
''' flicker.
''' </summary>
Public Class doubleBufferedPanel : Inherits Panel
    Sub New()
        Me.DoubleBuffered = True
    End Sub

End Class
