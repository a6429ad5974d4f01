' Parses an RTF string and draws its text with GDI+ inside a rectangle, wrapping words to the
' rectangle's width. drawRTFString walks the string one character at a time with the shared index
' field: backslashes go to parseKeyword, braces push and pop the group stack, and plain characters
' collect in currStr. Each keyword, brace or semicolon first flushes that buffer. In the body
' group a flush becomes a token carrying the current font, size, style and color indices, while in
' font and color table groups a semicolon turns it into a table entry. After parsing,
' renderDrawing splits tokens at spaces, measures them, fills lines greedily and draws each line
' on a baseline.
Imports System.Text.RegularExpressions

Public Class richTextDraw

    Private rtf As String
    ''' <summary>
    ''' The innermost group type is on top; every "{" pushes and every "}" pops, and Peek decides
    ''' what a flush or semicolon does with the buffered text.
    ''' </summary>
    Private groups As New Stack(Of groupTypes)
    Private g As Graphics
    Private bounds As Rectangle
    ''' <summary>
    ''' Last character index of rtf, fixed before the loop starts.
    ''' </summary>
    Private ub As Integer
    ''' <summary>
    ''' Shared cursor: parseKeyword and actUnicode move it past what they consume, and the For loop
    ''' in drawRTFString continues from wherever they leave it.
    ''' </summary>
    Private index As Integer = 0

    ''' <summary>
    ''' Filled in order of appearance, so a \fN number is used as a position in this list and not
    ''' looked up by N.
    ''' </summary>
    Private fontTable As New List(Of Font)
    Private colorTable As New List(Of Color)
    ''' <summary>
    ''' Text read since the last flush; emptied by every flush, group change and table entry.
    ''' </summary>
    Private currStr As String = ""
    Private currFont As Integer
    ' RTF's default size is 12 pt, for text that never sets \fs.
    Private currFontSize As Single = 12
    Private currFontStyle As FontStyle
    ''' <summary>
    ''' currForeColor and currBackColor hold positions in colorTable from \cf and \cb, not colors.
    ''' </summary>
    Private currForeColor As Integer
    Private currBackColor As Integer
    Private currUnicodeLength As Integer = 1
    ''' <summary>
    ''' Color being assembled from \red, \green and \blue for the next color table entry;
    ''' Color.Empty means no channel was set yet.
    ''' </summary>
    Private colorBackstage As Color
    Private defaultFont As Integer
    Private ReadOnly defaultColor As Color = Color.FromArgb(255, 0, 0, 0)

    ''' <summary>
    ''' Runs of text captured with the formatting in force when they were flushed; renderDrawing
    ''' later splits, measures and lays them out.
    ''' </summary>
    Private tokensToDraw As New List(Of token)


    ''' <summary>
    ''' Input must open with "{" before any backslash, "}" or semicolon, since those paths Peek the
    ''' group stack. An \rtf version above 1 raises an exception instead of returning False.
    ''' </summary>
    Public Function drawRTFString(ByVal inString As String, ByVal graphics As Graphics, ByVal bounds As Rectangle) As Boolean
        rtf = inString
        ' Each call draws only its own string.
        tokensToDraw.Clear() : fontTable.Clear() : colorTable.Clear() : groups.Clear()
        ub = rtf.Length - 1
        g = graphics
        Me.bounds = bounds
        index = 0
        ' parseKeyword and actUnicode also advance index inside the body, so the loop skips
        ' whatever a keyword consumed.
        For index = 0 To ub
            Select Case rtf(index)
                Case "\"c
                    ' Flushing first gives text the formatting in force before the keyword: "a\b
                    ' b" yields a plain "a" token and then a bold "b". It also lets \par mark the
                    ' token just flushed.
                    groupKeywordAction()
                    parseKeyword()
                Case "{"c
                    ' Text before a brace is flushed first, as before a keyword.
                    If groups.Count > 0 Then groupKeywordAction()
                    openNewGroup()
                Case "}"c
                    ' Flushing before the pop judges the text by the group it was written in.
                    groupKeywordAction()
                    closeGroup()
                Case ";"c
                    groupSemicolonAction()
                Case Else
                    ' Plain characters only collect here; they become a token at the next keyword,
                    ' brace or flush.
                    currStr += rtf(index)
                    If currStr = vbCrLf OrElse currStr = vbLf Then        'this prevents the current string from going onto the next line in the case of new lines.
                        currStr = ""
                    End If
            End Select
        Next

        renderDrawing()
        Return True
    End Function

    Private Function parseKeyword() As String
        ' Called with index on a backslash, this lands on the character after it; called from
        ' openNewGroup with index on "{", it jumps to the first backslash after the brace, passing
        ' over any text in between.
        index = rtf.IndexOf("\"c, index) + 1

        Dim kw As String
        Dim numValue As Integer

        ' A control symbol is the backslash and one other character: an escaped brace or
        ' backslash is text, \'hh is one character of code page 1252, and others such as \* are
        ' skipped. Next then resumes after it.
        If Not Char.IsLetter(rtf(index)) Then
            If "{}\".Contains(rtf(index)) Then currStr += rtf(index)
            If rtf(index) = "'"c Then
                ' With the backslash at i, index is i+1 on the quote; adding 2 leaves it on the
                ' second hex digit, and Next moves to i+4.
                currStr += Text.Encoding.GetEncoding(1252).GetString({Convert.ToByte(rtf.Substring(index + 1, 2), 16)})
                index += 2
            End If
            Return ""
        End If

        ' Letters plus an optional signed number, e.g. "fs24" from "\fs24 Hello"; index then rests
        ' on the delimiter.
        Dim m As Match = Regex.Match(rtf.Substring(index), "^[A-Za-z]+[0-9-]*")
        If Not m.Success Then
            Throw New Exception("Keyword Expected")
        End If
        kw = m.Value
        index += m.Length
        ' RightToLeft makes this the trailing run of digits and minus signs, or an empty match at
        ' the end; "fs24" gives "24", so kw becomes "fs" and numValue 24.
        m = Regex.Match(kw, "[0-9-]*", RegexOptions.RightToLeft)
        If m.Value <> "" Then
            numValue = Integer.Parse(m.Value)           'the value of the (optional) numeric argument
        Else
            ' A bare toggle such as \b means on, complementing the \b0 form that turns it off.
            numValue = 1
        End If
        kw = kw.Substring(0, kw.Length - m.Value.Length) 'the keyword (minus the (optional numeric argument)

        ' Keywords not listed are consumed and ignored.
        Select Case kw
            Case "f", "fs", "fnil"
                actFont(kw, numValue)
            Case "cf", "cb", "red", "green", "blue"
                actColor(kw, numValue)
            Case "plain", "b", "i", "ul", "ulnone", "sub", "super", "nosupersub", "strike", "strikedl", "highlight"
                actStyle(kw, numValue)
            Case "uc", "u"
                actUnicode(kw, numValue)
            Case "par", "pard", "s"
                actParagraph(kw, numValue)
            Case "rtf", "deff", "viewkind"
                standardKeywords(kw, numValue)
        End Select

        ' Next adds one to index. A space delimiter belongs to the keyword and is skipped that
        ' way. Any other character, such as "\", "{" or text, needs the step back so the loop
        ' reads it. After \u, actUnicode has already passed its delimiter and fallback.
        If rtf(index) <> " "c OrElse kw = "u" Then
            index -= 1      'push the index back by 1 (that's what makes this one of the good parsers!)
        End If

        Return kw
    End Function

    ''' <summary>
    ''' parseKeyword also runs the keyword's action before the push, so the action still sees the
    ''' enclosing group: for "{\f0" inside the font table, actFont finds fontTable on top and leaves
    ''' currFont unchanged.
    ''' </summary>
    Private Sub openNewGroup()
        ' parseKeyword searches from the brace to the next backslash, so the group type comes from
        ' the first keyword inside it. Every group pushes an entry, so closeGroup can pop it.
        Dim kw As String = parseKeyword()

        If kw = "fonttbl" Then
            groups.Push(groupTypes.fontTable)
        ElseIf kw = "colortbl" Then
            groups.Push(groupTypes.colorTable)
        ElseIf kw = "f" Then
            groups.Push(groupTypes.fontFile)
        ElseIf kw = "rtf" Then
            groups.Push(groupTypes.file)
        Else
            ' Any other group, such as "{\*\generator ...}", draws nothing until its "}".
            groups.Push(groupTypes.none)
        End If

        ' Discards anything the first keyword added, such as a \'hh character, so a new group
        ' starts with an empty buffer.
        currStr = ""
    End Sub

    ''' <summary>
    ''' Only the body group (file, which shares its value with draw) turns the buffer into a token;
    ''' in every other group the text is dropped.
    ''' </summary>
    Private Sub groupKeywordAction()
        Dim currGroup As groupTypes = groups.Peek

        Select Case currGroup
            Case groupTypes.file
                gactDraw()
            Case Else

        End Select
        currStr = ""
    End Sub

    ''' <summary>
    ''' A semicolon ends a table entry: in a font group the buffered name becomes a Font, in the
    ''' color table the assembled color is added. In the fontTable and none groups the buffer is
    ''' only cleared.
    ''' </summary>
    Private Sub groupSemicolonAction()
        Select Case groups.Peek
            Case groupTypes.fontFile
                gactFont("finishFile")
            Case groupTypes.colorTable
                gactColor("finishFile")
            Case groupTypes.file
                ' In body text a semicolon is text.
                currStr += ";"
                Exit Sub
            Case Else

        End Select
        currStr = ""
    End Sub

    Private Sub closeGroup()
        ' Only the group type is popped; style, size and color indices set inside the group stay
        ' in force after it closes.
        groups.Pop()
        currStr = ""
    End Sub

    Private Sub standardKeywords(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "rtf"
                ' \rtf1 and a bare \rtf (argument 1) pass; \rtf2 and above throw.
                If argument > 1 Then
                    Throw New Exception("RTF Format Not Supported")
                End If
            Case "deff"
                defaultFont = argument
            Case "viewkind"

            Case Else
        End Select
    End Sub

    Private Sub actFont(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "f"
                If groups.Peek = groupTypes.fontTable Then

                Else
                    currFont = argument
                End If
            Case "fs"
                ' \fs counts half-points: \fs24 gives 12 pt and \fs25 gives 12.5, since dividing
                ' by 2.0 is floating point.
                currFontSize = argument / 2.0
            Case Else
        End Select
    End Sub

    Private Sub actColor(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "red"
                ' Each channel keeps the other two from colorBackstage, and Color.Empty has zero
                ' channels, so "\red255;" alone yields opaque pure red.
                colorBackstage = Color.FromArgb(255, argument, colorBackstage.G, colorBackstage.B)
            Case "green"
                colorBackstage = Color.FromArgb(255, colorBackstage.R, argument, colorBackstage.B)
            Case "blue"
                colorBackstage = Color.FromArgb(255, colorBackstage.R, colorBackstage.G, argument)
            Case "cf"
                ' Only the index is stored; renderDrawing resolves it in colorTable.
                currForeColor = argument
            Case "cb"
                currBackColor = argument
            Case Else
        End Select
    End Sub

    Private Sub actStyle(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "plain"
                currFontStyle = FontStyle.Regular
            Case "b"
                ' Only the bold bit changes, so \b sets it and \b0 clears it while italic and the
                ' other bits stay as they are.
                currFontStyle = If(argument = 0, currFontStyle And Not FontStyle.Bold, currFontStyle Or FontStyle.Bold)
            Case "i"
                currFontStyle = If(argument = 0, currFontStyle And Not FontStyle.Italic, currFontStyle Or FontStyle.Italic)
            Case "ul"
                currFontStyle = If(argument = 0, currFontStyle And Not FontStyle.Underline, currFontStyle Or FontStyle.Underline)
            Case "ulnone"
                currFontStyle = currFontStyle And Not FontStyle.Underline
            Case "sub"

            Case "super"

            Case "nosupersub"

            Case "strike"
                currFontStyle = If(argument = 0, currFontStyle And Not FontStyle.Strikeout, currFontStyle Or FontStyle.Strikeout)
            Case "strikedl"

            Case "highlight"

            Case Else

        End Select
    End Sub

    Private Sub actUnicode(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "uc"
                currUnicodeLength = argument
            Case "u"
                ' The argument is a signed 16-bit code, so code points above 32767 are negative.
                currStr += ChrW(argument)
                ' A space delimiter comes first, then currUnicodeLength fallback units, each one
                ' character or one \'hh escape.
                If rtf(index) = " "c Then index += 1
                For unit As Integer = 1 To currUnicodeLength
                    index += If(rtf(index) = "\"c AndAlso rtf(index + 1) = "'"c, 4, 1)
                Next
            Case Else
        End Select
    End Sub

    Private Sub actParagraph(ByVal keyword As String, ByVal argument As Integer)
        Select Case keyword
            Case "par"
                ' drawRTFString flushes just before parsing \par, so this marks the token that
                ' ends the paragraph; a \par before any text has no effect.
                If tokensToDraw.Count > 0 Then
                    tokensToDraw(tokensToDraw.Count - 1) = New token(tokensToDraw(tokensToDraw.Count - 1), True)
                End If
            Case "pard"

            Case "s"

            Case Else
        End Select
    End Sub

    Private Sub gactFont(ByVal action As String)
        Select Case action
            Case "finishFile"
                ' The name is the text between the font keywords and the semicolon, e.g. "Name"
                ' from "{\f0\fnil Name;}". Only its Name is read later, so the size 12 does not
                ' matter.
                If currStr <> "" Then
                    fontTable.Add(New Font(currStr, 12))
                End If
            Case Else
        End Select
    End Sub

    Private Sub gactColor(ByVal action As String)
        Select Case action
            Case "finishFile"
                ' "{\colortbl ;\red255\green0\blue0;}" gives two entries, default black for the
                ' empty first one and then red, so \cf1 selects red. Resetting to Empty keeps
                ' channels from carrying into the next entry.
                colorTable.Add(If(colorBackstage = Color.Empty, defaultColor, colorBackstage))
                colorBackstage = Color.Empty
            Case Else
        End Select
    End Sub

    Private Sub gactDraw()
        ' An empty buffer makes no token, so adjacent keywords create no zero-width runs.
        If currStr = "" Then
            Exit Sub
        End If
        tokensToDraw.Add(New token(currStr, currFont, currFontSize, currFontStyle, currForeColor, currBackColor))
    End Sub

    Private Sub renderDrawing()
        ' Index 0 must exist because every token's foreColor defaults to 0.
        If colorTable.Count = 0 Then
            colorTable.Add(defaultColor)        'to prevent errors for colorless textboxes
        End If

        ' Tokens are split into words before measuring, and measured before lines are filled.
        splitTokens()

        measureTokens()

        'put tokens into lines
        Dim tokensToDraw_perLine = New List(Of List(Of token))
        Dim currLineNum As Integer = 0
        Dim remainingLineWidth As Integer = bounds.Width
        tokensToDraw_perLine.Add(New List(Of token))
        For Each t As token In tokensToDraw
            ' Greedy fill: a word that does not fit the remaining width opens a new line. A word
            ' wider than bounds.Width still gets a line; if it comes first, the empty line left
            ' before it adds no height, since maxY returns 0 for an empty list.
            If t.size.Width > remainingLineWidth Then
                tokensToDraw_perLine.Add(New List(Of token))
                currLineNum += 1
                remainingLineWidth = bounds.Width
            End If
            tokensToDraw_perLine(currLineNum).Add(t)
            remainingLineWidth -= t.size.Width
            If t.lineBreakAfter Then
                ' -1 forces the next token, even a zero-width one, onto a new line.
                remainingLineWidth = -1
            End If
        Next t

        'draw, starting with the top left (and then going down to the next line).
        Dim loc As Point = bounds.Location
        For Each line As List(Of token) In tokensToDraw_perLine
            loc.X = bounds.X
            ' loc.Y moves down by the tallest token before drawing and serves as the baseline, so
            ' each line's text sits above it by its ascent.
            loc.Y += maxY(line)
            For Each token As token In line
                ' token.font and token.foreColor are positions in fontTable and colorTable.
                Using font As New Font(fontTable(token.font).Name, token.fontSize, token.fontStyle, GraphicsUnit.Point, CByte(0)), brush As New SolidBrush(colorTable(token.foreColor))
                    betterDrawStringBaseLine(g, token.str, font, brush, New Point(loc.X, loc.Y))
                End Using
                loc.X += token.size.Width
            Next
        Next
    End Sub

    Private Sub splitTokens()
        Dim currToken As Integer = 0
        While currToken < tokensToDraw.Count
            ' Words keep their trailing space, and only the last piece keeps lineBreakAfter, so a
            ' \par still ends the line after the final word.
            Dim splitTokens As token() = tokensToDraw(currToken).split(" "c)
            tokensToDraw.RemoveAt(currToken)
            tokensToDraw.InsertRange(currToken, splitTokens)
            ' Stepping past the inserted pieces keeps them from being split again.
            currToken += splitTokens.Length
        End While
    End Sub

    Private Sub measureTokens()
        For i As Integer = 0 To tokensToDraw.Count - 1
            ' Measured with the same name, size and style used when drawing.
            Using font As New Font(fontTable(tokensToDraw(i).font).Name, tokensToDraw(i).fontSize, tokensToDraw(i).fontStyle)
                tokensToDraw(i) = New token(tokensToDraw(i), betterMeasureString(tokensToDraw(i).str, font))
            End Using
        Next
    End Sub

    Private Function maxY(ByVal l As List(Of token)) As Integer
        Dim max As Integer = 0
        For Each t As token In l
            max = Math.Max(max, t.size.Height)
        Next
        Return max
    End Function

    Private Function betterMeasureString2(ByVal str As String, ByVal font As Font) As Size
        ' Measures the whole string as one character range on a throwaway bitmap with an unbounded
        ' layout rectangle, returning the size of that range's bounding region.
        Using bmp As New Bitmap(1, 1)   '1x1 pixel storage space!
            Using gra As Graphics = Graphics.FromImage(bmp)
                Dim sf As New StringFormat()
                sf.SetMeasurableCharacterRanges(New CharacterRange() {New CharacterRange(0, str.Length)})

                Dim sz As SizeF = gra.MeasureCharacterRanges(str, font, New RectangleF(0, 0, Single.MaxValue, Single.MaxValue), sf)(0).GetBounds(gra).Size


                Return sz.ToSize
            End Using
        End Using
    End Function

    Private Sub betterDrawString(ByVal g As Graphics, ByVal str As String, ByVal font As Font, ByVal brush As SolidBrush, ByVal location As Point)

        ' Places the top-left of the text at location, unlike betterDrawStringBaseLine, which
        ' treats it as the baseline.
        g.DrawString(str, font, brush, location, StringFormat.GenericTypographic)
    End Sub

    Private Sub betterDrawStringBaseLine(ByVal g As Graphics, ByVal str As String, ByVal font As Font, ByVal brush As SolidBrush, ByVal location As Point)

        ' Ascent in points is the font size scaled by cell ascent over em height; a 12 pt family
        ' with em height 2048 and ascent 1854 gives about 10.86 pt, which is 14.48 px at 96 DPI
        ' and 14 after CInt.
        Dim ptSize As Single = font.SizeInPoints / font.FontFamily.GetEmHeight(font.Style) * font.FontFamily.GetCellAscent(font.Style)
        Dim px As Integer = CInt(pointsToPixels(ptSize, g.DpiY))

        Using sf As StringFormat = StringFormat.GenericTypographic
            ' Trailing spaces are drawn so the text matches betterMeasureString, which counts
            ' them.
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            g.DrawString(str, font, brush, New Point(location.X, location.Y - px), sf)
        End Using
    End Sub

    Private Function betterMeasureString(ByVal str As String, ByVal font As Font) As Size
        ' Typographic measurement leaves out trailing spaces, so the width comes from str + "A"
        ' minus "A": "word " gives width("word A") - width("A"). The inner call cannot recurse
        ' again because its string ends in "A".
        If str.EndsWith(" ") Then
            Dim sz As Size = betterMeasureString(str + "A", font)
            Dim sz2 As Size = betterMeasureString("A", font)
            Return New Size(sz.Width - sz2.Width, sz.Height)
        End If
        Using bmp As New Bitmap(1, 1)   '1x1 pixel storage space!
            Using gra As Graphics = Graphics.FromImage(bmp)
                Return gra.MeasureString(str, font, New PointF(0, 0), StringFormat.GenericTypographic).ToSize
            End Using
        End Using
    End Function

    Private Function pointsToPixels(ByVal pts As Single, ByVal dpi As Single) As Single
        ' 72 points per inch: 12 pt at 96 DPI is 16 px.
        Return pts / 72 * dpi
    End Function

    ''' <summary>
    ''' file shares the value 1 with draw, so a Select on either name matches both.
    ''' </summary>
    Private Enum groupTypes
        none
        draw
        fontTable
        colorTable


        file = 1        'these are the same values and can be used interchangeably.
        fontFile = 5
    End Enum

    ''' <summary>
    ''' As a Structure held in a List, a token is changed by building a new one and storing it back,
    ''' as actParagraph and measureTokens do.
    ''' </summary>
    Private Structure token
        Public str As String
        Public font As Integer
        Public fontSize As Single
        Public fontStyle As FontStyle
        Public foreColor As Integer
        Public backColor As Integer
        ''' <summary>
        ''' Zero until measureTokens fills it.
        ''' </summary>
        Public size As Size
        ''' <summary>
        ''' Set by \par; layout starts a new line after this token.
        ''' </summary>
        Public lineBreakAfter As Boolean

        Public Sub New(ByVal str As String, ByVal font As Integer, ByVal fontSize As Single, ByVal fontStyle As FontStyle, ByVal foreColor As Integer, ByVal backColor As Integer)
            Me.str = str
            Me.font = font
            Me.fontSize = fontSize
            Me.fontStyle = fontStyle
            Me.foreColor = foreColor
            Me.backColor = backColor
            lineBreakAfter = False
        End Sub

        Public Sub New(ByVal token As token, ByVal newStr As String)
            str = newStr
            font = token.font
            fontSize = token.fontSize
            fontStyle = token.fontStyle
            foreColor = token.foreColor
            backColor = token.backColor
            size = token.size
            lineBreakAfter = token.lineBreakAfter
        End Sub

        Public Sub New(ByVal token As token, ByVal newSize As Size)
            str = token.str
            font = token.font
            fontSize = token.fontSize
            fontStyle = token.fontStyle
            foreColor = token.foreColor
            backColor = token.backColor
            lineBreakAfter = token.lineBreakAfter
            size = newSize
        End Sub

        Public Sub New(ByVal token As token, ByVal lineBreakAfter As Boolean)
            str = token.str
            font = token.font
            fontSize = token.fontSize
            fontStyle = token.fontStyle
            foreColor = token.foreColor
            backColor = token.backColor
            size = token.size
            Me.lineBreakAfter = lineBreakAfter
        End Sub

        Public Sub New(ByVal token As token, ByVal newStr As String, ByVal lineBreakAfter As Boolean)
            str = newStr
            font = token.font
            fontSize = token.fontSize
            fontStyle = token.fontStyle
            foreColor = token.foreColor
            backColor = token.backColor
            size = token.size
            Me.lineBreakAfter = lineBreakAfter
        End Sub

        Public Overrides Function ToString() As String
            Return """" + str + """"
        End Function

        ''' <summary>
        ''' Every piece but the last gets the delimiter back and lineBreakAfter False; the last
        ''' keeps this token's flag. "big world " splits into "big ", "world " and "", and the empty
        ''' tail passes its flag to "world " before being dropped.
        ''' </summary>
        Public Function split(ByVal delimiter As Char) As token()
            Dim output As New List(Of token)
            Dim splitStr As String() = str.Split(delimiter)
            For i As Integer = 0 To splitStr.Length - 1
                If Not i = splitStr.Length - 1 Then
                    'not the last token.
                    output.Add(New token(Me, splitStr(i) & delimiter, False))
                Else
                    output.Add(New token(Me, splitStr(i)))
                End If
            Next

            'if there is no content after the last delimiter, remove the last token and make the lineBreakAfter attribute true
            Dim lastToken As token = output(output.Count - 1)
            ' gactDraw never stores an empty str, so an empty last piece means at least two pieces
            ' and Count - 2 is valid.
            If lastToken.str = "" Then
                output(output.Count - 2) = New token(output(output.Count - 2), output(output.Count - 1).lineBreakAfter)
                output.RemoveAt(output.Count - 1)
            End If

            Return output.ToArray
        End Function

    End Structure


End Class
