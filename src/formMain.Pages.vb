' Manages the form's pages and their thumbnail pictureboxes in panelPages: creating, deleting,
' switching, swapping and resizing pages. pageCreate and pageDelete change the list, renumber it
' and hand off to pageSwitch, which saves the outgoing page's scroll position, moves the
' highlighted border, fits the page to panelMain and redraws. Page numbers are kept equal to list
' positions, because each thumbnail reports its number back through pageThumbClick to choose the
' page.
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    'GDI brushes

    Private Shared gridlineBrush As New TextureBrush(My.Resources.gridlines)
    Private Shared isometricBrush As New TextureBrush(My.Resources.isometric)
    Private Shared polarBrush As New TextureBrush(My.Resources.polar)
    Private Shared whiteBrush As New TextureBrush(My.Resources.white)
    Private Shared blackBrush As New TextureBrush(My.Resources.black)
    Private Shared blackGridlineBrush As New TextureBrush(My.Resources.gridlines_black)

#Region "Insert Text Methods"

#End Region

#Region "Insert Image Methods"

#End Region

#Region "Insert Equation Methods"

#End Region

    'Page Methods
    Private Sub pageCreate()
        saved = False
        Dim copy As Boolean

        ' After pageDelete removes the last page, currPage is still set but the list is empty, so
        ' the new page is appended instead of inserted.
        If Not currPage Is Nothing AndAlso pages.Count > 0 Then
            copy = True
        Else
            copy = False
        End If

        If copy Then
            ' The new page goes right after the current one and takes its background; renumbering
            ' first makes currPage.number + 1 point at it.
            pages.Insert(New page(pages.Count, panelMain.Size, whiteBrush, 0), currPage.number + 1)
            pageRecalculateNumbers()
            pages(currPage.number + 1).background = currPage.background
            pageSwitch(currPage.number + 1)
        Else
            pages.Add(New page(pages.Count, panelMain.Size, whiteBrush, 0))
            pageSwitch(pages.Count - 1)
        End If

        'generate the thumbnail/pagePicturebox

        currPage.generateThumb()
        ' pageSwitch ran before this icon existed, so it skipped the border highlight; the icon
        ' gets its border here instead.
        currPage.icon = New pagePicturebox(currPage.number, currPage.thumbnail, New Point(10, 0))
        AddHandler currPage.icon.MouseUp, AddressOf pageThumbClick
        currPage.icon.BorderStyle = BorderStyle.FixedSingle
        panelPages.Controls.Add(currPage.icon)

        changeCurrThumbnail()
    End Sub
    Private Sub pageDelete()
        ' The thumbnail is removed by reference, since moved and inserted pages leave panelPages'
        ' controls in another order than the page numbers.
        panelPages.Controls.Remove(currPage.icon)
        pages.Remove(currPage.number)
        pageRecalculateNumbers()
        pageRearrangeThumbs()

        ' The next page has moved up into the deleted page's number.
        pageSwitch(If(pages.Count - 1 >= currPage.number, currPage.number, Math.Max(0, currPage.number - 1)))

        ' With no pages left, pageSwitch(0) exits early because index 0 is out of range, so a
        ' fresh page is made here.
        If pages.Count = 0 Then pageCreate()
    End Sub
    Private Sub pageSwitch(ByVal index As Integer)
        If index < 0 OrElse index > pages.Count - 1 Then Exit Sub

        If Not currPage Is Nothing Then
            ' The scroll position is stored on the outgoing page before currPage changes, then
            ' restored from the incoming one.
            currPage.scrollPos = currScrollPos
            currPage.icon.BorderStyle = BorderStyle.None
        End If

        currPage = pages(index)
        changeBackground()
        currScrollPos = currPage.scrollPos

        If Not currPage.icon Is Nothing Then currPage.icon.BorderStyle = BorderStyle.Fixed3D

        ' Thumbnails are laid out again only when the page size changed.
        If pageResize(index) Then pageRearrangeThumbs()
        refreshScrollbar()
        scrlbrMain.Value = currScrollPos
        panelMain.Refresh()
    End Sub
    Private Sub pageSwap(ByVal number1 As Integer, ByVal number2 As Integer)
        Dim temp As page = pages(number1)

        ' Insert pushes the old entry to index + 1 and RemoveAt drops it, so each pair replaces
        ' one slot; temp keeps the first page.
        pages.Insert(pages(number2), number1)
        pages.RemoveAt(number1 + 1)

        pages.Insert(temp, number2)
        pages.RemoveAt(number2 + 1)

        ' Numbers on both pages and icons are reset so clicks on the thumbnails reach the new
        ' positions.
        pages(number1).number = number1
        pages(number2).number = number2
        pages(number1).icon.number = number1
        pages(number2).icon.number = number2

        pageRefreshThumb(number1)
        pageRefreshThumb(number2)

        pageRearrangeThumbs()
    End Sub
    ''' <summary>
    ''' Fits the page to panelMain's width and at least its height, so a page grown by Add space keeps
    ''' its height. Returns True when the size changed.
    ''' </summary>
    Private Function pageResize(ByVal index As Integer) As Boolean
        Dim oldSize As Size = pages(index).size
        ' A 800x1500 page in a 820x600 panel becomes 820x1500 and returns True.
        pages(index).size = New Size(panelMain.Width, Math.Max(oldSize.Height, panelMain.Height))
        pageRefreshThumb(index)
        Return pages(index).size <> oldSize
    End Function

    Private Sub pageThumbClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'switch current page to the one that was clicked on

        If TryCast(sender, pagePicturebox) IsNot Nothing Then
            Dim pic As pagePicturebox = CType(sender, pagePicturebox)

            pageSwitch(pic.number)
        End If

    End Sub

    Private Sub pageRefreshThumb(ByVal index As Integer)
        Dim curPage As page = pages(index)

        curPage.generateThumb()
        If Not curPage.icon Is Nothing Then
            curPage.icon.Image = curPage.thumbnail
            curPage.icon.Size = curPage.thumbnail.Size
        End If

        curPage = Nothing
    End Sub

End Class
