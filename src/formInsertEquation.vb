''' <summary>
''' Edits a command-and-bracket equation string in a form and shows a live rendered preview in
''' PictureBox1. The equation is held as a list of text segments plus a list of enclosing groups;
''' each group records which segment range is wrapped in brackets and which command segment it
''' belongs to, and concat rebuilds the string from both for draw to pass to EqToImage. Toolbar
''' buttons first isolate the word under the cursor with insertSpaceBefore, then insert a command
''' and its argument segments, shifting every group index through moveEnclosing or insertSpace;
''' clean then merges neighbouring segments that no group boundary separates. loadStr parses an
''' incoming latex string into the same two lists, and the OK button writes the marker-free string
''' back to latex. Keyboard handlers move currIndex and textCursor, edit the current segment and
''' track a Shift selection, while two timers alternate the flash flag passed to the renderer.
''' </summary>
Public Class formInsertEquation

    ''' <summary>
    ''' Drawing surface for the preview; draw replaces both on every call, so these only hold the
    ''' most recent frame.
    ''' </summary>
    Private g As Graphics
    Private b As Bitmap

    ''' <summary>
    ''' draw returns at once while this is False, so nothing renders before Load has built the lists
    ''' that concat reads.
    ''' </summary>
    Private canDraw As Boolean = False

    ''' <summary>
    ''' Ordered text segments of the equation. Command names from skip sit in segments of their own,
    ''' and bracket characters are not kept in the text; they come from enclose when concat runs.
    ''' </summary>
    Private equation As List(Of String)

    ''' <summary>
    ''' Bracket groups, each with a first and last segment index, the characters written before and
    ''' after that range, and source, the index of the owning command segment (-1 when a loaded
    ''' group has no command before it). Every insert into or removal from equation has to shift
    ''' these indices to match.
    ''' </summary>
    Private enclose As List(Of enclosing)

    ''' <summary>
    ''' Segment that holds the cursor; moveLeft and moveRight keep it off command segments.
    ''' textCursor below is the character offset inside it, from 0 to its length.
    ''' </summary>
    Private currIndex As Integer
    ''' <summary>
    ''' Alternated by the two timers and passed to EqToImage on every draw; a key press forces it
    ''' True and restarts the cycle.
    ''' </summary>
    Private flash As Boolean = False

    ''' <summary>
    ''' A word around the cursor ends at any of these characters; loadSep appends the operator
    ''' symbols to them at load time.
    ''' </summary>
    Private sep As String = "+-*/()="

    ''' <summary>
    ''' Command segments: the cursor steps over them, copy leaves them out, clean never merges a
    ''' segment into them, and parseLoadStr cuts the input before each one.
    ''' </summary>
    Private skip() As String = {"\fract", "\sqrt", "\nolimits", "\limits"}

    Private textCursor As Integer = 0

    Private insSym As New formSymbol

    ''' <summary>
    ''' Shift-driven selection; its end index and character follow the cursor while it is active.
    ''' </summary>
    Private currSelect As New selection

    ''' <summary>
    ''' True between Shift's KeyDown and KeyUp, so typing with Shift held keeps the selection.
    ''' </summary>
    Private shift As Boolean = False


    ''' <summary>
    ''' Input to Load when it is not empty, and output set by the OK button.
    ''' </summary>
    Public latex As String

    ''' <summary>
    ''' When True, the Divide key inserts a fraction and moves to its denominator.
    ''' </summary>
    Public easyMode As Boolean = False
    ''' <summary>
    ''' When True, concat keeps the word-boundary markers in the string it returns.
    ''' </summary>
    Public debug As Boolean = False

#Region "Form Load / Close"
    Private Sub formInsertEquation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        b = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        g = Graphics.FromImage(b)
        equation = New List(Of String)
        enclose = New List(Of enclosing)

        ' The list always starts with one empty segment, so equation(currIndex) is valid before
        ' anything is typed.
        equation.Add("")
        currIndex = 0

        canDraw = True

        ' loadStr replaces both lists with the parsed input; currIndex and textCursor are left at
        ' 0, so the cursor starts in the first segment.
        If latex <> "" Then
            loadStr(latex)
        End If

        ' loadSep runs after loadStr, so the draw inside loadStr splits the cursor word with only
        ' the base separators.
        loadSep()
        insSym.Font = New Font("Times New Roman", insSym.Font.Size, insSym.Font.Unit)
        insSym.symbolFont = New Font("Times New Roman", insSym.symbolFont.Size, insSym.symbolFont.Unit)

        draw()

        Timer1.Enabled = True
    End Sub

    Private Sub finalInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' concat(False) strips both marker characters, so the stored string holds only equation
        ' text and brackets.
        latex = concat(False)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' For example, with "a+bc-d" and the cursor between b and c, insertSpaceBefore leaves ["",
    ''' "a+", "bc", "-d"] with currIndex on "bc"; the command goes in before "bc", which becomes the
    ''' numerator group, and a new empty segment becomes the denominator, giving "a+\fract{bc}{}-d".
    ''' </summary>
    Private Sub fractButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fractButton.Click
        ' Groups ending at or after the cursor segment grow by two and those starting after it
        ' move by two, one for each of the command and denominator segments added below.
        moveEnclosing(2, currIndex)

        insertSpaceBefore(currIndex)

        'insert fraction func
        equation.Insert(currIndex, "\fract")
        currIndex += 1
        ' Both groups take the command's index as source, so backSpace can later find and remove
        ' them together.
        enclose.Add(New enclosing(currIndex, currIndex, currIndex - 1, "{", "}"))
        equation.Insert(currIndex + 1, "")
        enclose.Add(New enclosing(currIndex + 1, currIndex + 1, currIndex - 1, "{", "}"))
        ' insertSpace adds a plain segment after the denominator so text typed next can sit
        ' outside the brackets.
        insertSpace(currIndex + 2)

        draw()

        ' Merges empty padding segments that no group boundary separates; the command and group
        ' segments stay apart.
        clean()
    End Sub

    ''' <summary>
    ''' Produces the command, an empty square-bracket segment for the optional argument, and then
    ''' the cursor's word in braces, as in "\sqrt[]{x}"; both groups name the command segment as
    ''' source.
    ''' </summary>
    Private Sub sqrtInsertButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sqrtInsertButton.Click
        moveEnclosing(2, currIndex)

        insertSpaceBefore(currIndex)

        'insert root func
        equation.Insert(currIndex, "\sqrt")
        equation.Insert(currIndex + 1, "")
        enclose.Add(New enclosing(currIndex + 1, currIndex + 1, currIndex, "[", "]"))
        ' After the two inserts the cursor's word has moved to currIndex + 2, so the brace group
        ' is created there with the command two segments back.
        currIndex += 2
        enclose.Add(New enclosing(currIndex, currIndex, currIndex - 2, "{", "}"))
        insertSpace(currIndex + 1)

        draw()

        clean()
    End Sub

    ''' <summary>
    ''' Produces the command followed by three brace groups: the cursor's word and two new empty
    ''' segments, as in "\nolimits{x}{}{}". The cursor ends on the first empty segment at offset 0.
    ''' </summary>
    Private Sub nolimitsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles nolimitsButton.Click
        moveEnclosing(3, currIndex)
        insertSpaceBefore(currIndex)
        equation.Insert(currIndex, "\nolimits")
        currIndex += 2
        enclose.Add(New enclosing(currIndex - 1, currIndex - 1, currIndex - 2, "{", "}"))
        enclose.Add(New enclosing(currIndex, currIndex, currIndex - 2, "{", "}"))
        equation.Insert(currIndex, "")
        enclose.Add(New enclosing(currIndex + 1, currIndex + 1, currIndex - 2, "{", "}"))
        equation.Insert(currIndex + 1, "")
        textCursor = 0
        insertSpace(currIndex + 2)
        draw()

        clean()
    End Sub

    Private Sub limitsInsertButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles limitsInsertButton.Click
        moveEnclosing(3, currIndex)
        insertSpaceBefore(currIndex)
        equation.Insert(currIndex, "\limits")
        currIndex += 2
        enclose.Add(New enclosing(currIndex - 1, currIndex - 1, currIndex - 2, "{", "}"))
        enclose.Add(New enclosing(currIndex, currIndex, currIndex - 2, "{", "}"))
        equation.Insert(currIndex, "")
        enclose.Add(New enclosing(currIndex + 1, currIndex + 1, currIndex - 2, "{", "}"))
        equation.Insert(currIndex + 1, "")
        textCursor = 0
        insertSpace(currIndex + 2)
        draw()

        clean()
    End Sub

    ''' <summary>
    ''' The dialog's result is read only after ShowDialog returns; text is inserted at the cursor
    ''' and the cursor moves past it.
    ''' </summary>
    Private Sub symButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles symButton.Click
        insSym.ShowDialog()

        If insSym.DialogResult = Windows.Forms.DialogResult.OK And insSym.charsToInsert <> "" Then
            equation(currIndex) = equation(currIndex).Substring(0, textCursor) + insSym.charsToInsert + equation(currIndex).Substring(textCursor)
            textCursor += insSym.charsToInsert.Length
            draw()
        End If
    End Sub


#End Region

#Region "Draw"
    ''' <summary>
    ''' Renders the current string into a new bitmap the size of the picture box and swaps it in.
    ''' With cursor set to False the cursor markers are stripped before rendering.
    ''' </summary>
    Private Sub draw(Optional ByVal cursor As Boolean = True)
        If canDraw = False Then
            Exit Sub
        End If

        Dim img As Bitmap

        Try
            img = EqToImage(concat(cursor), PictureBox1.Size, Pens.Black, "Times New Roman", False, flash)
            Try
                b = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                g = Graphics.FromImage(b)
                ' Centres the rendered image; odd differences are rounded by CInt.
                g.DrawImage(img, CInt((b.Width - img.Width) / 2), CInt((b.Height - img.Height) / 2))
                g.Dispose()
                ' The previous image is disposed only after the box points at the new one, so the
                ' control never holds a disposed image.
                Dim shown As Image = PictureBox1.Image
                PictureBox1.Image = b
                If shown IsNot Nothing Then shown.Dispose()
            Finally
                If img IsNot Nothing Then
                    img.Dispose()
                End If
            End Try
        Catch ex As Exception
            ' Any rendering failure reaches the caller as an ArgumentException carrying the
            ' original message.
            Throw New ArgumentException(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the segments in order, writing each group's opening character before its first segment
    ''' and its closing character after its last. In the cursor segment it adds "۶" at textCursor
    ''' and "ꉟ" around the run of non-separator characters holding the cursor; for "x+yz" with
    ''' textCursor 3 the result is "x+ꉟy۶zꉟ".
    ''' </summary>
    Private Function concat(Optional ByVal cursor As Boolean = True) As String
        Dim str As String = ""
        For j As Integer = 0 To equation.Count - 1
            If enclose.Count >= 1 Then
                For i As Integer = 0 To enclose.Count - 1
                    If enclose(i).startIndex = j Then
                        str += enclose(i).startChar
                    End If
                Next
            End If

            If j <> currIndex Then
                str += equation(j)
            Else
                Dim first As String = equation(j).Substring(0, textCursor)
                Dim second As String = ""
                Dim lastIndex As Integer = -1
                Dim firstIndex As Integer = equation(j).Length
                If textCursor < equation(j).Length Then
                    second = equation(j).Substring(textCursor)
                End If
                ' lastIndex is the last separator before the cursor (-1 when none) and firstIndex
                ' the first separator after it, counted within second.
                For Each c As Char In sep
                    If first.LastIndexOf(c) > lastIndex Then
                        lastIndex = first.LastIndexOf(c)
                    End If
                    If second.IndexOf(c) < firstIndex And second.IndexOf(c) <> -1 Then
                        firstIndex = second.IndexOf(c)
                    End If
                Next
                ' A found separator's position is shifted from second into whole-segment terms;
                ' when none is found, firstIndex stays at the segment length so the closing marker
                ' goes at the end.
                If firstIndex <> equation(j).Length Then firstIndex += first.Length
                For i As Integer = 0 To equation(j).Length - 1
                    If i = lastIndex + 1 Then
                        str += "ꉟ"
                    End If
                    If i = textCursor Then
                        str += "۶"
                    End If
                    If i = textCursor And i = firstIndex Then
                        str += "ꉟ"
                    End If
                    str += equation(j)(i)
                    If i = firstIndex - 1 And firstIndex <> textCursor Then
                        str += "ꉟ"
                    End If
                Next
                If lastIndex + 1 = equation(j).Length Then
                    str += "ꉟ"
                End If
                If textCursor = equation(j).Length Then
                    str += "۶"
                End If
                If firstIndex = equation(j).Length Then
                    str += "ꉟ"
                End If
            End If

            If enclose.Count >= 1 Then
                For i As Integer = 0 To enclose.Count - 1
                    If enclose(i).endIndex = j Then
                        str += enclose(i).endChar
                    End If
                Next
            End If

        Next

        ' The word markers are kept only in debug mode; the cursor marker depends on the cursor
        ' argument.
        If debug = False Then
            str = str.Replace("ꉟ", "")
        End If

        If cursor = True Then
            Return str
        Else
            Return str.Replace("۶", "").Replace("ꉟ", "")
        End If
    End Function
#End Region

#Region "Insert/Delete"
    ''' <summary>
    ''' Inserts an empty segment at index and updates every group. Groups covering index - 1 are
    ''' widened, then the shortest of them is narrowed back by one, so the new segment falls just
    ''' outside its innermost group. For example, with groups at 2 and 3 and index 4, the group at 3
    ''' grows to 4 and back to 3, leaving the new segment 4 unbracketed.
    ''' </summary>
    Private Sub insertSpace(ByVal index As Integer)
        Dim shortestEnclose As enclosing = New enclosing(0, equation.Count, 0, "{", "}")
        If enclose.Count >= 1 Then
            For Each doesEnclose As enclosing In enclose
                If doesEnclose.endIndex >= (index - 1) And doesEnclose.startIndex <= (index - 1) Then
                    doesEnclose.endIndex += 1
                    ' Picks the group with the smallest span among those that contain index - 1;
                    ' the starting value spans the whole list, so any such group replaces it.
                    If doesEnclose.endIndex - doesEnclose.startIndex < shortestEnclose.endIndex - shortestEnclose.startIndex Then
                        shortestEnclose = doesEnclose
                    End If
                    If doesEnclose.source >= index Then
                        doesEnclose.source += 1
                    End If
                ElseIf doesEnclose.startIndex >= index Then
                    doesEnclose.startIndex += 1
                    doesEnclose.endIndex += 1
                    If doesEnclose.source >= index Then
                        doesEnclose.source += 1
                    End If
                ElseIf doesEnclose.endIndex >= index Then
                    doesEnclose.endIndex += 1
                    If doesEnclose.source >= index Then
                        doesEnclose.source += 1
                    End If
                End If
            Next
            ' When no group covers index - 1, this narrows only the temporary starting value,
            ' which is not in the list.
            shortestEnclose.endIndex -= 1
        End If
        equation.Insert(index, "")
    End Sub

    ''' <summary>
    ''' Splits the segment at index so the cursor's word, bounded by separators, sits alone at
    ''' index, with an empty segment somewhere before it. For example, ["a+bc-d"] with textCursor 3
    ''' becomes ["", "a+", "bc", "-d"], currIndex 2, textCursor 1.
    ''' </summary>
    Private Sub insertSpaceBefore(ByVal index As Integer)
        ' An empty segment is added before the word unless one is already there; index is then
        ' moved to keep pointing at the cursor's segment.
        If index = 0 Then
            moveEnclosing(1, index)
            equation.Insert(0, "")
            index = index + 1
        ElseIf equation(index - 1) <> "" Then
            moveEnclosing(1, index)
            equation.Insert(index, "")
            index = index + 1
        End If

        Dim first As String = equation(index).Substring(0, textCursor)
        Dim second As String = ""
        Dim lastIndex As Integer = -1
        Dim firstIndex As Integer = equation(index).Length
        If textCursor < equation(index).Length Then
            second = equation(index).Substring(textCursor)
        End If
        For Each c As Char In sep
            If first.LastIndexOf(c) > lastIndex Then
                lastIndex = first.LastIndexOf(c)
            End If
            If second.IndexOf(c) < firstIndex And second.IndexOf(c) <> -1 Then
                firstIndex = second.IndexOf(c)
            End If
        Next
        ' firstIndex is made absolute unconditionally; when no separator follows the cursor it
        ' stays at or past the segment length, so the tail split below is skipped.
        firstIndex += first.Length

        ' Moves the text up to and including the separator before the cursor into its own segment,
        ' and pulls textCursor and firstIndex back by that length.
        If lastIndex >= 0 Then
            equation.Insert(index, equation(index).Substring(0, lastIndex + 1))
            firstIndex -= equation(index - 1).Length
            index += 1
            equation(index) = equation(index).Substring(lastIndex + 1)
            moveEnclosing(1, index)
            firstIndex -= equation(index - 1).Length
            textCursor -= equation(index - 1).Length
        End If

        ' Moves the text from the separator after the cursor onward into the next segment.
        If firstIndex <= equation(index).Length - 1 Then
            equation.Insert(index + 1, equation(index).Substring(firstIndex))
            equation(index) = equation(index).Substring(0, firstIndex)
            moveEnclosing(1, index)
        End If

        currIndex = index
    End Sub

    ''' <summary>
    ''' Keeps the text of the segments between the selection's two ends, in order; commands and
    ''' brackets are left out.
    ''' </summary>
    Private Sub copy()
        If Not currSelect.active Then Exit Sub
        Dim first, firstChar, last, lastChar As Integer
        With currSelect
            ' Orders the two ends so copying runs forward whichever way the selection was
            ' extended.
            If .startIndex < .endIndex OrElse (.startIndex = .endIndex AndAlso .startCharNum <= .endCharNum) Then
                first = .startIndex : firstChar = .startCharNum : last = .endIndex : lastChar = .endCharNum
            Else
                first = .endIndex : firstChar = .endCharNum : last = .startIndex : lastChar = .startCharNum
            End If
        End With

        currSelect.copiedString = ""
        ' Ends are clamped to the list and to each segment's length, since the selection end can
        ' move past them while the cursor moves.
        For i As Integer = Math.Max(0, first) To Math.Min(last, equation.Count - 1)
            If Array.IndexOf(skip, equation(i)) = -1 Then
                Dim s As Integer = If(i = first, Math.Min(firstChar, equation(i).Length), 0)
                Dim e As Integer = If(i = last, Math.Min(lastChar, equation(i).Length), equation(i).Length)
                If e > s Then currSelect.copiedString &= equation(i).Substring(s, e - s)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts the last copied text at the cursor and puts the cursor after it; the selection is
    ''' left unchanged.
    ''' </summary>
    Private Sub paste()
        equation(currIndex) = equation(currIndex).Substring(0, textCursor) + currSelect.copiedString + equation(currIndex).Substring(textCursor)
        textCursor += currSelect.copiedString.Length
        draw()
    End Sub

    ''' <summary>
    ''' Moves one character left, crossing into the end of the previous non-command segment when the
    ''' cursor passes a segment start. If moveLeft could not leave the segment, the cursor stays at
    ''' offset 0.
    ''' </summary>
    Private Sub moveLeftWithCursor()
        Dim last As Integer = currIndex
        textCursor -= 1
        If currSelect.active = True Then
            currSelect.endCharNum -= 1
        End If

        If textCursor < 0 Then
            moveLeft()
            ' moveLeft restores currIndex when there is nowhere to go, so an unchanged index means
            ' the cursor was already in the first reachable segment.
            If last = currIndex Then
                textCursor = 0
                If currSelect.active = True Then
                    currSelect.endCharNum = 0
                    currSelect.endIndex = last
                End If
            Else
                textCursor = equation(currIndex).Length
                If currSelect.active = True Then
                    currSelect.endCharNum = equation(currIndex).Length
                End If
            End If
        End If
        draw()
    End Sub

    ''' <summary>
    ''' Mirror of moveLeftWithCursor: past the end of a segment the cursor moves to the start of the
    ''' next one, or stays at the end when moveRight cannot move.
    ''' </summary>
    Private Sub moveRightWithCursor()
        Dim last As Integer = currIndex
        textCursor += 1
        If currSelect.active = True Then
            currSelect.endCharNum += 1
        End If
        If textCursor > equation(currIndex).Length Then
            moveRight()
            If last = currIndex Then
                textCursor = equation(currIndex).Length
                If currSelect.active = True Then
                    currSelect.endCharNum = equation(currIndex).Length
                    currSelect.endIndex = last
                End If
            Else
                textCursor = 0
                If currSelect.active = True Then
                    currSelect.endCharNum = 0
                End If
            End If
        End If
        draw()
    End Sub

    ''' <summary>
    ''' Steps currIndex back until it lands on a segment that is not a command. Going below 0 hands
    ''' off to moveRight(False), which walks forward to the first non-command segment without moving
    ''' the selection end again.
    ''' </summary>
    Private Sub moveLeft(Optional ByVal moveCurrSelect As Boolean = True)
        Dim failure As Boolean = False

        Do While failure = False
            failure = True
            currIndex -= 1
            If currSelect.active = True And moveCurrSelect = True Then
                currSelect.endIndex -= 1
            End If
            If currIndex < 0 Then
                moveRight(False)
                Exit Sub
            End If

            For Each i As String In skip
                If i = equation(currIndex) Then
                    failure = False
                End If
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Steps currIndex forward past command segments; running off the end hands off to
    ''' moveLeft(False) to land on the last non-command segment.
    ''' </summary>
    Private Sub moveRight(Optional ByVal moveCurrSelect As Boolean = True)
        Dim failure As Boolean = False

        Do While failure = False
            failure = True
            currIndex += 1
            If currSelect.active = True And moveCurrSelect = True Then
                currSelect.endIndex += 1
            End If
            If currIndex > equation.Count - 1 Then
                moveLeft(False)
                Exit Sub
            End If

            For Each i As String In skip
                If i = equation(currIndex) Then
                    failure = False
                End If
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Shifts group indices for a change of amountToMoveBy segments at index. A group that starts
    ''' exactly at index keeps its start but its end moves, so it widens or narrows rather than
    ''' shifting; negative amounts are used after a removal.
    ''' </summary>
    Private Sub moveEnclosing(ByVal amountToMoveBy As Integer, ByVal index As Integer)
        If enclose.Count >= 1 Then
            For Each doesEnclose As enclosing In enclose
                If doesEnclose.endIndex >= index Then
                    doesEnclose.endIndex += amountToMoveBy
                End If
                If doesEnclose.startIndex > index Then
                    doesEnclose.startIndex += amountToMoveBy
                End If
                If doesEnclose.source > index Then
                    doesEnclose.source += amountToMoveBy
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes the character after the cursor; at the end of a segment nothing is removed, segments
    ''' are not joined and no redraw happens.
    ''' </summary>
    Private Sub delete()
        If textCursor = equation(currIndex).Length Then
            Exit Sub
        Else
            equation(currIndex) = equation(currIndex).Substring(0, textCursor) + equation(currIndex).Substring(textCursor + 1)
        End If

        draw()
    End Sub

    ''' <summary>
    ''' At offset 0 in any segment but the first, removes the command that owns a group starting at
    ''' the cursor's segment, with all of that command's groups, so its arguments become plain text
    ''' that clean(True) merges into neighbours. Elsewhere it removes the character before the
    ''' cursor.
    ''' </summary>
    Private Sub backSpace()
        If textCursor = 0 Then
            If currIndex <> 0 Then
                Dim k As Integer = 0
                Do While k < enclose.Count
                    ' A group with no command before it (source -1) has nothing to remove.
                    If enclose(k).startIndex = currIndex AndAlso enclose(k).source <> -1 Then
                        Dim commandIndex As Integer = enclose(k).source
                        equation.RemoveAt(commandIndex)
                        ' The command came before the cursor's segment, which moves down one.
                        currIndex -= 1
                        Dim j As Integer = 0
                        Do While j < enclose.Count
                            If enclose(j).source = commandIndex Then
                                enclose.RemoveAt(j)
                                ' Removing an entry at or before k shifts the outer loop's current
                                ' group down one, so k is pulled back to stay on it.
                                If k >= j Then
                                    k -= 1
                                End If
                                j -= 1
                            End If
                            j += 1
                        Loop
                        ' Groups past the removed command move down one segment.
                        moveEnclosing(-1, commandIndex)
                    End If
                    k += 1
                Loop
                ' clean(True) adds the preceding segment's length to textCursor when the cursor's
                ' segment is merged into it, so the cursor stays on the same character.
                clean(True)
            End If

        Else
            equation(currIndex) = equation(currIndex).Substring(0, textCursor - 1) + equation(currIndex).Substring(textCursor)
            textCursor -= 1
        End If

        draw()
    End Sub

    ''' <summary>
    ''' Closing bracket for an opening one; any other input gives an empty string.
    ''' </summary>
    Private Function completementOf(ByVal str As String) As String
        If str = "{" Then
            Return "}"
        ElseIf str = "[" Then
            Return "]"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The other kind of closing bracket: "]" for "{" and "}" for "[". parseLoadStr uses it to
    ''' treat "]{" and "}[" like matching pairs.
    ''' </summary>
    Private Function oppositeCompletementof(ByVal str As String) As String
        If str = "{" Then
            Return "]"
        ElseIf str = "[" Then
            Return "}"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Joins each segment with the next unless a group starts at the next one, a group ends at this
    ''' one, or the next one is a command. After a merge the same index is checked again, so runs of
    ''' mergeable segments collapse into one.
    ''' </summary>
    Private Sub clean(Optional ByVal moveTextCursor As Boolean = False)
        Dim canMerge As Boolean = True
        Dim index As Integer = 0

        Do While index <= equation.Count - 2

            If enclose.Count >= 1 Then
                For Each i As enclosing In enclose
                    If i.startIndex = index + 1 Then
                        Exit For
                    End If

                    If i.endIndex = index Then
                        Exit For
                    End If


                    ' Reaching the last group means no group marked a boundary here, so only the
                    ' command check remains before merging.
                    If enclose.IndexOf(i) = enclose.Count - 1 Then

                        canMerge = True
                        For Each j As String In skip
                            If equation(index + 1) = j Then
                                canMerge = False
                                Exit For
                            End If
                        Next
                        If canMerge = False Then

                            Exit For
                        End If

                        If moveTextCursor = True And index + 1 = currIndex Then
                            textCursor += equation(index).Length
                        End If
                        equation(index) += equation(index + 1)
                        equation.RemoveAt(index + 1)
                        If (index + 1) <= currIndex Then
                            currIndex -= 1
                        End If
                        ' Every index past the merged pair moves down one, because the second
                        ' segment is removed.
                        For Each j As enclosing In enclose
                            If j.startIndex >= index + 1 Then
                                j.startIndex -= 1
                            End If
                            If j.endIndex >= index + 1 Then
                                j.endIndex -= 1
                            End If
                            If j.source >= index + 1 Then
                                j.source -= 1
                            End If
                        Next
                        index -= 1
                        Exit For
                    End If
                Next
            Else
                ' Only the cursor's own segment joining the one before it moves the cursor.
                If moveTextCursor = True And index + 1 = currIndex Then
                    textCursor += equation(index).Length
                End If
                equation(index) += equation(index + 1)
                equation.RemoveAt(index + 1)
                If (index + 1) <= currIndex Then
                    currIndex -= 1
                End If
                index -= 1
            End If

            index += 1
            ' With one segment left there is nothing to merge, so the loop ends.
            If equation.Count = 1 Then
                index = equation.Count
            End If
        Loop

    End Sub
#End Region

#Region "Load/Parse Latex"

    ''' <summary>
    ''' Fills the symbol dialog's list with the text after the first space of each names and
    ''' operators entry; operator text is also added to sep so it ends words.
    ''' </summary>
    Private Sub loadSep()
        insSym.customSymbolList = ""

        For Each str As String In names
            insSym.customSymbolList += str.Substring(str.IndexOf(" ") + 1)
        Next

        For Each str As String In operators
            insSym.customSymbolList += str.Substring(str.IndexOf(" ") + 1)
            sep += str.Substring(str.IndexOf(" ") + 1)
        Next

        insSym.useDefaultList = False
    End Sub

    ''' <summary>
    ''' Rebuilds both lists from a string. The parser keeps each group's bracket characters inside
    ''' its first and last segments, and the loop below removes them because concat writes them from
    ''' enclose.
    ''' </summary>
    Public Sub loadStr(ByVal str As String)
        enclose = New List(Of enclosing)
        equation = New List(Of String)

        equation.AddRange(parseLoadStr(str, True))

        If enclose.Count >= 1 Then
            Try
                For Each i As enclosing In enclose
                    If i.startIndex < equation.Count Then
                        equation(i.startIndex) = equation(i.startIndex).Substring(1)
                    End If
                    If i.endIndex < equation.Count Then
                        equation(i.endIndex) = equation(i.endIndex).Substring(0, equation(i.endIndex).Length - 1)
                    End If
                Next
            Catch ex As ArgumentException
                ' An ArgumentException from Substring, such as one on an empty segment, is shown
                ' in a message box and the remaining groups are left unstripped.
                MessageBox.Show(ex.Message)
            End Try
        End If
        draw()
    End Sub

    ''' <summary>
    ''' Cuts the string before each "{" or "[" and before each command name, and after each "}" or
    ''' "]". For example, "\fract{a}{b}" gives ["", "\fract", "{a}", "", "{b}", ""], and the pass
    ''' below drops the empty piece between "}" and "{". With parseEncloasing set, each opening
    ''' bracket also records a group.
    ''' </summary>
    Private Function parseLoadStr(ByVal str As String, Optional ByVal parseEncloasing As Boolean = False) As List(Of String)
        Dim array As New List(Of String)

        Dim place As Integer = 0
        Dim lastPlace As Integer = 0
        Do While place <= str.Length - 1

            If str(place) = "{" Or str(place) = "[" Then
                If parseEncloasing = True Then
                    createEncloasing(str, place, str(place), completementOf(str(place)))
                End If
                array.Add(str.Substring(lastPlace, place - lastPlace))
                lastPlace = place
            ElseIf str(place) = "}" Or str(place) = "]" Then
                array.Add(str.Substring(lastPlace, place - lastPlace + 1))
                lastPlace = place + 1
            ElseIf str(place) = "\" Then
                For Each s As String In skip
                    If str.Substring(place).Length >= s.Length Then
                        If str.Substring(place, s.Length) = s Then
                            array.Add(str.Substring(lastPlace, place - lastPlace))
                            lastPlace = place
                        End If
                    End If
                Next
            End If
            place += 1
        Loop


        ' The rest after the last cut is always a piece, even when empty or one character long.
        array.Add(str.Substring(lastPlace))

        ' Removes an empty piece that sits between a piece ending in a closing bracket and a piece
        ' starting with an opening one.
        place = 0
        Do While place <= array.Count - 3
            If array(place + 2) <> "" And array(place) <> "" Then
                If (array(place)(array(place).Length - 1) = completementOf(array(place + 2)(0)) Or array(place)(array(place).Length - 1) = oppositeCompletementof(array(place + 2)(0))) And array(place + 1) = "" Then
                    array.RemoveAt(place + 1)
                End If
            End If
            place += 1
        Loop

        Return array
    End Function

    ''' <summary>
    ''' Adds the group that opens at str(index). Its start is the number of pieces before the
    ''' bracket, less a trailing empty piece; its end adds the extra pieces found between the
    ''' brackets. For "\fract{a}{b}" the groups come out as (2, 2) and (3, 3), both with source 1.
    ''' </summary>
    Private Sub createEncloasing(ByVal str As String, ByVal index As Integer, Optional ByVal inChar As String = "{", Optional ByVal outChar As String = "}")
        Dim fChar As Integer = 0
        Dim sChar As Integer = 0
        Dim currString As List(Of String) = parseLoadStr(str.Substring(0, index))
        Dim start As Integer = 0
        Dim count As Integer = 0

        Dim beforeTheNumEnd As Integer = -1

        ' source becomes the last command piece before the bracket, or stays -1 when there is
        ' none.
        For i As Integer = 0 To currString.Count - 1
            For Each p As String In skip
                If currString(i) = p Then
                    beforeTheNumEnd = i
                End If
            Next
        Next

        If currString(currString.Count - 1) = "" Then
            currString.RemoveAt(currString.Count - 1)
        End If
        start = currString.Count
        count = currString.Count

        ' Counts only this bracket kind; the group closes when the counts first match, so nested
        ' pairs of the same kind are skipped.
        For i As Integer = index To str.Length - 1
            If str(i) = inChar Then
                fChar += 1
            End If
            If str(i) = outChar Then
                sChar += 1
            End If
            If fChar = sChar And fChar * sChar <> 0 Then
                ' The bracketed text alone parses to a leading empty piece, the group piece and a
                ' trailing empty piece; anything beyond those three is nested content that
                ' lengthens the group.
                count += parseLoadStr(str.Substring(index, i + 1 - index)).Count - 3
                enclose.Add(New enclosing(start, count, beforeTheNumEnd, inChar, outChar))
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Keyboard"
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The key is read from WParam without modifier bits, so Shift+Left acts as Left and
        ' extends the selection through the cursor moves.
        Dim vk As System.Windows.Forms.Keys = CType(msg.WParam.ToInt32(), Keys)
        Select Case vk
            Case Keys.Left
                moveLeftWithCursor()
            Case Keys.Right
                moveRightWithCursor()
            ' Up and Down jump to the previous or next non-command segment and put the cursor at
            ' its start.
            Case Keys.Up
                moveLeft()
                textCursor = 0
                draw()
            Case Keys.Down
                moveRight()
                textCursor = 0
                draw()
            Case Keys.Divide
                If easyMode = True Then
                    fractButton.PerformClick()
                    ' After the fraction is inserted currIndex is the numerator, so one step on is
                    ' the empty denominator.
                    currIndex += 1
                    textCursor = 0
                    ' Clearing keyData and msg keeps the base handler from also processing the
                    ' slash key.
                    keyData = Keys.None
                    msg = Nothing
                    draw()
                End If
        End Select
        ' Restarts the blink cycle on every key, with flash held True until both timers have run
        ' again.
        Timer1.Enabled = False
        Timer2.Enabled = False
        flash = True
        Timer1.Enabled = True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Handles keys that add no character: Delete, Backspace, Ctrl+C, Ctrl+V, and the start of a
    ''' Shift selection.
    ''' </summary>
    Private Sub formInsertEquation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown, PictureBox1.KeyDown, Button1.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                delete()
                e.Handled = True
            Case Keys.Back
                backSpace()
                e.Handled = True
            Case Keys.C
                If e.Modifiers = Keys.Control Then
                    copy()
                    e.Handled = True
                End If

            Case Keys.V
                If e.Modifiers = Keys.Control Then
                    paste()
                    e.Handled = True
                End If

            Case Keys.ShiftKey
                ' The selection starts where the cursor is when Shift goes down.
                If Not shift Then currSelect.activate(currIndex, textCursor)
                ' Key repeat sends more KeyDown events while Shift is held, and this flag stops
                ' them from resetting the selection start.
                shift = True
        End Select
    End Sub

    Private Sub formInsertEquation_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Select Case AscW(e.KeyChar)
            Case Keys.Back
                'e.KeyChar needs to be handled elsewhere so that it isnt annoying
            Case 3, 13, 22, 23, 27
                'nothing (Ctrl+C and Ctrl+V are handled in KeyDown; Enter and Escape add no character)
            Case Else
                ' Typed characters go into the cursor's segment at textCursor; they never create
                ' new segments or groups.
                equation(currIndex) = equation(currIndex).Substring(0, textCursor) + e.KeyChar.ToString + equation(currIndex).Substring(textCursor)
                textCursor += e.KeyChar.ToString.Length
                ' Typing without Shift ends any active selection.
                If shift = False Then
                    currSelect.active = False
                End If
        End Select

        draw()
    End Sub

    Private Sub formInsertEquation_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            shift = False
        End If
    End Sub

#End Region

#Region "Timers"
    ''' <summary>
    ''' The two timers hand off to each other, setting flash True and then False, and redraw on each
    ''' tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        flash = True
        Timer1.Enabled = False
        Timer2.Enabled = True
        draw()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        flash = False
        Timer1.Enabled = True
        Timer2.Enabled = False
        draw()
    End Sub
#End Region

#Region "Resize"
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        ' Bitmap cannot be created with a zero width or height, so drawing waits until the box has
        ' an area.
        If PictureBox1.Width * PictureBox1.Height = 0 Then
            Exit Sub
        End If

        draw()
    End Sub
#End Region

End Class
