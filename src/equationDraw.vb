Imports System.Drawing.Drawing2D

''' <summary>
''' Builds token trees from equation markup, lays them out and draws them onto a bitmap. Drawing
''' goes through the module-level g and currPen, and the bold state used while measuring is also
''' module-level, so all of it is shared by every call.
''' </summary>
Module equationDraw

    'the final image
    Private finalImage As Bitmap

    'the graphics
    Private g As Graphics

    ''' <summary>
    ''' Its brush paints text and lines; fraction and radical lines build their own pens from it.
    ''' </summary>
    Private currPen As Pen

    'the types of drawing
    Private workingTypes() As String = {"bar", "fract", "hat", "left", "limits", "nolimits", "power", "right", "sqrt", "subscript"}

    'bool stating if a part of an equation should be displayed in bold face
    Private bold As Boolean

    'the latest help token
    Private helpToken As token

    'define flash to false until toggled in the useritrf module
    Private flash As Boolean

    'defines a temporary rectangle to be used as the return rectangle for measureString due to stupidity
    Private tempRect As RectangleF

    'defines a "token", which is a string with properties which can be used to decide how it will be displayed
    Partial Class token
        'the location of the equation relative to the line to the right of it
        Public location As PointF
        'defines a font
        Public font As Font
        'help text and an example of use
        Public help, example As String
        ''' <summary>
        ''' True keeps a text token's characters in its own font instead of italic.
        ''' </summary>
        Public notItalic As Boolean
        'defines the string's size
        Public size As SizeF
        'the subcategories that may be included
        Public subTokens As List(Of token)
        'type of token
        Public type As String
        'the string represented as the second space, because of differences
        Public value As String
        'the center of the substring, relative to the bottom of the main image - for textboxes
        Public vCenter As Single

        'initialize the object
        Public Sub New(ByVal type As String, ByVal value As String, ByVal font As Font, Optional ByVal subtokens As List(Of token) = Nothing, Optional ByVal notItalic As Boolean = False)

            ' A token is one node of the layout tree. Its type decides how fonts, size, position
            ' and drawing are worked out. Each type gives its subTokens fixed roles, and location
            ' is relative to the parent's top-left corner.
            Me.font = font
            Me.notItalic = notItalic
            ' The child list is always new. A passed list has its entries copied in, so the
            ' caller's list is not shared, though the tokens in it are.
            Me.subTokens = New List(Of token)

            If Not subtokens Is Nothing Then
                Me.subTokens.AddRange(subtokens)
            End If

            Me.type = type
            Me.value = value

            'I mean, why not?
            assignHelp()

        End Sub

        ''' <summary>
        ''' Order matters. Fonts must be set before measuring, because sizes come from fonts, and
        ''' positions come from sizes. Setting fonts already measures some children, and for sqrt it
        ''' creates the radical child.
        ''' </summary>
        Public Sub Layout()
            'assigns the help to the object
            assignHelp()

            'assigns the example to the object
            assignExample()

            'makes all the children the proper font size
            setFontSizeForAllChildren(font)

            'sets the size of the object
            measureToken()

            'positions the object
            position()
        End Sub

        Private Sub assignHelp()
            'does different things according to the type of token
            Select Case type.ToLower()
                ' Help text appears after the command name in suggestion rows.
                Case "bar"
                    help = " (character)"
                Case "equation"
                    help = "A holder of parts of an equation."
                Case "fract"
                    help = "{numerator}{denominator}"
                Case "hat"
                    help = " (character)"
                Case "left"
                    help = "{scaling expression}"
                Case "limits"
                    help = "^{text to appear above the previous expression}_{text to appear underneath the previous expression}"
                Case "nolimits"
                    help = "^{text to appear beside the previous expression}_{text to appear beside the previous expression}"
                Case "power"
                    help = "^{power if more than one character}"
                Case "right"
                    help = "{scaling expression}"
                Case "subscript"
                    help = "_{subscript if more than one character}"
                Case "sqrt"
                    help = "[n]{expression underneath the radical}"
                Case "text"
                    help = "A string"
            End Select
        End Sub

        Public Sub assignExample()
            'does different things according to the type of token
            Select Case type.ToLower()
                ' An example is appended after its command in the suggestion list, where Ͽ shows
                ' as a space.
                Case "equation"
                    example = ""
                Case "fract"
                    example = "{num}{den}"
                Case "hat"
                    example = "Ͽx"
                Case "left"
                    example = "Ͽ("
                Case "limits"
                    example = "^{x}_{y}"
                Case "nolimits"
                    example = "^{a}_{b}"
                Case "power"
                    example = "^{2x}"
                Case "right"
                    example = "Ͽ)"
                Case "subscript"
                    example = "_{2y}"
                Case "sqrt"
                    example = "[n]{x}"
                Case "text"
                    example = ""
            End Select
        End Sub

        'sets the font size of all sub tokens, calculates the root's font
        Public Sub setFontSizeForAllChildren(ByVal passFont As Font)
            'does different things according to the type of token
            Select Case type.ToLower()
                ' Each case sets its own font and then its children's fonts from it, so sizes
                ' cascade down the tree.
                Case "bar"
                    barFont(passFont)
                Case "equation"
                    equationFont(passFont)
                Case "fract"
                    fractFont(passFont)
                Case "hat"
                    hatFont(passFont)
                Case "help"
                    equationFont(passFont)
                Case "left"
                    extremesFont(passFont)
                Case "limits"
                    limitsAndNoLimits(passFont)
                Case "nolimits"
                    limitsAndNoLimits(passFont)
                Case "power"
                    scriptFont(passFont)
                Case "right"
                    extremesFont(passFont)
                Case "subscript"
                    scriptFont(passFont)
                Case "sqrt"
                    sqrtFont(passFont)
                Case "text"
                    font = passFont

                    'if the value is garbage (a funtion), then use a bigger font to display it
                    If Not value = "" Then
                        ' A text token starting with ∫ gets double size, and one starting with ⌂
                        ' five times the size.
                        Select Case value(0).ToString()
                            Case "∫"
                                font = New Font(passFont.Name, passFont.Size * 2, passFont.Style, passFont.Unit)
                            Case "⌂"
                                font = New Font(passFont.Name, passFont.Size * 5, passFont.Style, passFont.Unit)
                        End Select
                    End If

            End Select
        End Sub

        'sets the bar's sub tokens to the proper fonts
        Private Sub barFont(ByVal passFont As Font)
            ' Child 0 is the character under the bar; child 1 is the bar glyph.
            font = passFont
            subTokens.Item(0).font = font
            subTokens.Item(0).setFontSizeForAllChildren(passFont)
            subTokens.Item(0).measureToken()

            'the bar
            subTokens.Item(1).font = New Font("High Tower Text", 100, font.Style, GraphicsUnit.Pixel)
            subTokens.Item(1).notItalic = True
            subTokens.Item(1).measureToken()
            ' The glyph is measured at 100 px and rescaled so its width less one matches the
            ' character's width less one. Example: a glyph 51 wide and a character 21 wide give
            ' 100 / 50 * 20 = 40 px.
            subTokens.Item(1).font = New Font(subTokens.Item(1).font.FontFamily, 100 / (subTokens.Item(1).size.Width - 1) * (subTokens.Item(0).size.Width - 1), font.Style, GraphicsUnit.Pixel)
        End Sub

        Private Sub equationFont(ByVal passFont As Font)
            font = passFont
            For Each subToken In subTokens
                ' Empty text tokens, such as ones emptied by bar, hat or left, keep their old
                ' font.
                If Not subToken.value = "" Or Not subToken.type = "text" Then

                    subToken.font = font
                    subToken.setFontSizeForAllChildren(subToken.font)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Child 0 is the enclosed expression. The bracket in child 1 gets a pixel size equal to
        ''' that expression's measured height.
        ''' </summary>
        Private Sub extremesFont(ByVal passFont As Font)
            'the parenthesis
            subTokens.Item(0).font = passFont
            subTokens.Item(0).setFontSizeForAllChildren(passFont)
            subTokens.Item(0).measureToken()
            subTokens.Item(1).font = New Font(passFont.FontFamily, subTokens.Item(0).size.Height, passFont.Style, GraphicsUnit.Pixel)
        End Sub

        'font of the fraction
        Private Sub fractFont(ByVal passFont As Font)
            font = passFont
            For Each subToken In subTokens
                ' Both parts are two-thirds size: 30 gives 20.
                subToken.font = New Font(font.FontFamily, font.Size * 2 / 3, font.Unit)
                subToken.setFontSizeForAllChildren(subToken.font)
            Next
        End Sub

        ''' <summary>
        ''' Child 0 is the character and child 1 the caret, sized the same way as the bar.
        ''' </summary>
        Private Sub hatFont(ByVal passFont As Font)
            'the hat
            font = passFont
            subTokens.Item(0).font = font
            subTokens.Item(0).setFontSizeForAllChildren(passFont)
            subTokens.Item(0).measureToken()
            subTokens.Item(1).font = New Font("High Tower Text", 100, font.Style, GraphicsUnit.Pixel)
            subTokens.Item(1).notItalic = True
            subTokens.Item(1).measureToken()
            subTokens.Item(1).font = New Font(subTokens.Item(1).font.FontFamily, 100 / (subTokens.Item(1).size.Width - 1) * (subTokens.Item(0).size.Width - 1), font.Style, GraphicsUnit.Pixel)
        End Sub

        'font of the limits
        Private Sub limitsAndNoLimits(ByVal passFont As Font)
            ' Power and subscript children go through scriptFont, so the upper and lower parts end
            ' up at half the base size.
            font = passFont
            subTokens.Item(0).setFontSizeForAllChildren(font)
            subTokens.Item(1).setFontSizeForAllChildren(font)
            subTokens.Item(2).setFontSizeForAllChildren(font)
        End Sub



        Private Sub scriptFont(ByVal passFont As Font)
            'scripts are half the originals font size
            font = passFont
            For Each subToken In subTokens
                ' Scripts are half size: 30 gives 15, and a script inside a script gives 7.5.
                subToken.font = New Font(font.FontFamily, font.Size / 2, font.Unit)
                subToken.setFontSizeForAllChildren(subToken.font)
            Next
        End Sub

        Private Sub sqrtFont(ByVal passFont As Font)
            font = passFont
            'the radical expoent is one-third the size of the orignal font
            subTokens.Item(0).font = New Font(font.FontFamily, font.Size / 3, font.Unit)
            subTokens.Item(0).setFontSizeForAllChildren(subTokens.Item(0).font)
            'the expression underneath the radical sign is the same font size as the original font
            subTokens.Item(1).font = New Font(font.FontFamily, font.Size, font.Unit)
            subTokens.Item(1).setFontSizeForAllChildren(subTokens.Item(1).font)
            ' Measuring here fills in child 1's height and adds the radical child if it is
            ' missing. The next line needs both: it sizes the radical in pixels to the radicand's
            ' height.
            measureToken()
            'the size of the radical is the size of the expression underneath it
            subTokens.Item(2).font = New Font(font.FontFamily, subTokens.Item(1).size.Height, GraphicsUnit.Pixel)
        End Sub

        'stores location, size, and middle for various functions (the dimensions of the object).
        Public Sub measureToken()
            'stores some of the more complex sizes for certain equations

            'does different things according to the type of token
            Select Case type.ToLower()
                Case "bar"
                    measureBar()
                Case "equation"
                    measureEquation()
                Case "fract"
                    measureFract()
                Case "hat"
                    measureHat()
                Case "help"
                    measureHelp()
                Case "left"
                    measureExtremes()
                Case "limits"
                    measureLimits()
                Case "nolimits"
                    measureNoLimits()
                Case "power"
                    measureScript()
                Case "right"
                    measureExtremes()
                Case "subscript"
                    measureScript()
                Case "sqrt"
                    measureSqrt()
                Case "text"
                    measureText()
            End Select

        End Sub

        ''' <summary>
        ''' The base character sets the size; the glyph above adds nothing.
        ''' </summary>
        Private Sub measureBar()
            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()
            size.Width = subTokens.Item(0).size.Width
            size.Height = subTokens.Item(0).size.Height
            vCenter = size.Height / 2
        End Sub

        ''' <summary>
        ''' Every child is aligned so its vCenter sits on one shared line. The first pass puts that
        ''' line at the largest child vCenter and takes the tallest child as a first height. The
        ''' second pass grows the height until every child's bottom fits below the line. Example:
        ''' child A is 40 high with vCenter 20, and child B is 30 high with vCenter 5. The line sits
        ''' at 20, B reaches 20 - 5 + 30 = 45, so the height becomes 45.
        ''' </summary>
        Private Sub measureEquation()
            Dim equationCenter As Single
            Dim equationSize As New SizeF
            For Each subTok In subTokens
                subTok.measureToken()
                equationSize.Width += subTok.size.Width
                If subTok.vCenter > equationCenter Then
                    'puts the center of the equation equal to the center of the largest substring
                    equationCenter = subTok.vCenter
                End If
                If subTok.size.Height > equationSize.Height Then
                    equationSize.Height = subTok.size.Height
                End If
            Next
            For Each subTok In subTokens
                If subTok.size.Height + equationCenter - subTok.vCenter > equationSize.Height Then
                    equationSize.Height = subTok.size.Height + equationCenter - subTok.vCenter
                End If
            Next
            size = equationSize
            vCenter = equationCenter
        End Sub

        ''' <summary>
        ''' Only the bracket character is measured; the enclosed expression was sized in
        ''' extremesFont.
        ''' </summary>
        Private Sub measureExtremes()
            subTokens.Item(1).measureToken()
            size = subTokens.Item(1).size
            vCenter = size.Height / 2
        End Sub

        ''' <summary>
        ''' Width is that of the wider part. A gap of font.Size / 15 separates the parts, and the
        ''' center line sits in the middle of it. Example: at font 30 with parts 20 and 24 high, the
        ''' height is 46 and vCenter is 21.
        ''' </summary>
        Private Sub measureFract()
            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()
            'the width of a fraction is lengthiest of the two subs + some extra space
            'the top child is the numerator
            If subTokens.Item(0).size.Width > subTokens.Item(1).size.Width Then
                size.Width = subTokens.Item(0).size.Width
            Else
                size.Width = subTokens.Item(1).size.Width
            End If
            'the height is the sum of the heights of both children + some space
            size.Height = subTokens.Item(0).size.Height + subTokens.Item(1).size.Height + font.Size / 15
            'the center is the height of the numerator
            vCenter = subTokens.Item(0).size.Height + font.Size / 30
        End Sub

        Private Sub measureHat()
            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()
            size.Width = subTokens.Item(0).size.Width
            size.Height = subTokens.Item(0).size.Height
            vCenter = size.Height / 2
        End Sub

        ''' <summary>
        ''' Rows stack vertically: heights add, and the width is that of the widest row.
        ''' </summary>
        Private Sub measureHelp()
            Dim strSize As New SizeF

            For Each subToken In subTokens
                subToken.measureToken()
                strSize.Height += subToken.size.Height
                If strSize.Width < subToken.size.Width Then
                    strSize.Width = subToken.size.Width
                End If
            Next

            vCenter = strSize.Height / 2

            size = strSize
        End Sub

        ''' <summary>
        ''' Height is the three parts added. vCenter equals the upper part's height plus the base's
        ''' vCenter. Example: upper 10, base 30 with vCenter 15, lower 10 gives height 50 and
        ''' vCenter 50 - 10 - 30 + 15 = 25.
        ''' </summary>
        Private Sub measureLimits()

            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()
            subTokens.Item(2).measureToken()

            size.Height = subTokens.Item(0).size.Height + subTokens.Item(1).size.Height + subTokens.Item(2).size.Height

            'the width is that of the widest of the three substrings
            size.Width = subTokens.Item(0).size.Width
            If size.Width < subTokens.Item(2).size.Width Then
                size.Width = subTokens.Item(2).size.Width
            End If
            If size.Width < subTokens.Item(1).size.Width Then
                size.Width = subTokens.Item(1).size.Width
            End If

            vCenter = size.Height - subTokens.Item(2).size.Height - subTokens.Item(0).size.Height + subTokens.Item(0).vCenter

        End Sub

        ''' <summary>
        ''' Width is the base plus the wider script, and height is the base plus half of each
        ''' script. Example: base 30 high with vCenter 15 and scripts 10 high give height 40 and
        ''' vCenter 20.
        ''' </summary>
        Private Sub measureNoLimits()
            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()
            subTokens.Item(2).measureToken()

            'the width is that of the substring and the widest of the two scripts
            size.Width = subTokens.Item(1).size.Width
            If size.Width < subTokens.Item(2).size.Width Then
                size.Width = subTokens.Item(2).size.Width
            End If
            size.Width += subTokens.Item(0).size.Width

            'the height is that of the base substring plus half of the heights of the two smaller substrings
            size.Height = subTokens.Item(0).size.Height + subTokens.Item(1).size.Height / 2 + subTokens.Item(2).size.Height / 2
            vCenter = subTokens.Item(0).vCenter + (subTokens.Item(1).size.Height) / 2
        End Sub

        ''' <summary>
        ''' The script is as big as its content. A power's center line is its bottom edge and a
        ''' subscript's its top edge, so they sit above and below the line they follow.
        ''' </summary>
        Private Sub measureScript()
            size = New SizeF
            For Each subTok In subTokens
                subTok.measureToken()
                size.Width = Math.Max(size.Width, subTok.size.Width)
                size.Height = Math.Max(size.Height, subTok.size.Height)
            Next
            vCenter = If(type.ToLower() = "power", size.Height, 0)
        End Sub

        Private Sub measureSqrt()
            subTokens.Item(0).measureToken()
            subTokens.Item(1).measureToken()

            'if value in text is set to zero, set it to 1
            If subTokens(1).size.Height = 0 Then
                ' A zero-height radicand becomes 1 so the radical font created below is never
                ' sized 0.
                subTokens.Item(1).size.Height = 1
            End If

            'sub token 2 should be a text object
            If subTokens.Count < 3 Then
                subTokens.Add(New token("text", "√", New Font("Times New Roman", subTokens.Item(1).size.Height, font.Style, font.Unit)))
            End If

            subTokens.Item(2).measureToken()

            'initialize some shit
            size.Height = subTokens.Item(2).size.Height * 11 / 10
            ' The radical's height plus a tenth leaves room at the top for the bar.
            size.Width = subTokens.Item(2).size.Width + subTokens.Item(1).size.Width
            vCenter = size.Height - (subTokens.Item(1).size.Height - subTokens.Item(1).vCenter - font.Size / 15 + (subTokens.Item(2).size.Height) / 10)

        End Sub

        Private Sub measureText()

            'find the token's vCenter!
            vCenter = betterMeasureString("a", font).Height / 2

            'reset size
            size.Width = 0
            size.Height = 0

            ' Widths add up, while the height keeps the tallest character. The marker itself adds no
            ' width.
            For i As Integer = 0 To value.Length - 1
                Dim charFont As Font = characterFont(value(i))
                If charFont IsNot Nothing Then
                    Dim charSize As SizeF = betterMeasureString(value(i), charFont)
                    size.Width += charSize.Width
                    If size.Height < charSize.Height Then size.Height = charSize.Height
                    If charFont IsNot font Then charFont.Dispose()
                End If
            Next
        End Sub

        ''' <summary>
        ''' The font one character is measured and drawn in. The bold marker "ແ" switches bold and
        ''' gives Nothing. bold is a module-level field, so a toggle carries into later characters,
        ''' later tokens and later measurements until another marker flips it back. Bold comes first.
        ''' Math characters, or any character in a notItalic token, use the token's own font.
        ''' Anything else is italic. Bold and italic fonts are new, for the caller to dispose.
        ''' </summary>
        Private Function characterFont(ByVal c As Char) As Font
            If c = "ແ" Then
                bold = Not bold
                Return Nothing
            ElseIf bold Then
                Return New Font(font.FontFamily, font.Size, FontStyle.Bold, font.Unit)
            ElseIf "()+-*/1234567890=".Contains(c) Or notItalic Then
                Return font
            Else
                Return New Font(font.FontFamily, font.Size, FontStyle.Italic, font.Unit)
            End If
        End Function

        Private Sub position()
            'does different things according to the type of token
            Select Case type.ToLower()
                Case "bar"
                    positionBar()
                Case "equation"
                    positionEquation()
                Case "fract"
                    positionFract()
                Case "hat"
                    positionHat()
                Case "help"
                    positonHelp()
                Case "left"
                    positionExtremes()
                Case "limits"
                    positionLimits()
                Case "nolimits"
                    positionNoLimits()
                Case "power"
                    positionScript()
                Case "right"
                    positionExtremes()
                Case "sqrt"
                    positionSqrt()
                Case "subscript"
                    positionScript()
                Case "text"
                    positionText()
            End Select
        End Sub

        Private Sub positionBar()
            subTokens.Item(0).location.X = 0
            subTokens.Item(0).location.Y = 0
            subTokens.Item(1).location.X = 0
            subTokens.Item(1).location.Y = 0
            ' Retyping to "equation" makes draw use drawEquation, since draw has no case for bar,
            ' hat or help. If the token is measured again after this, it lays out as a plain
            ' equation.
            type = "equation"
        End Sub

        'loops through the body of the equation to position tokens
        Private Sub positionEquation()
            Dim currPos As Single

            For Each subTok In subTokens
                ' Each child moves down by the gap between the parent's center line and its own,
                ' so all children share one center line. X runs left to right with no spacing.
                subTok.location.Y = vCenter - subTok.vCenter
                subTok.location.X = currPos
                currPos += subTok.size.Width
                subTok.position()
            Next
        End Sub

        ''' <summary>
        ''' drawExtremes draws the bracket at child 0's offset, which is the token's own corner.
        ''' </summary>
        Private Sub positionExtremes()
            subTokens.Item(0).location = New PointF(0, 0)
        End Sub

        'sets the location of the substef
        Private Sub positionFract()
            ' Both parts are centered across the width. The denominator starts below the numerator
            ' plus the same gap measureFract allows.
            subTokens.Item(0).location.X = (size.Width - subTokens.Item(0).size.Width) / 2
            subTokens.Item(0).location.Y = 0
            subTokens.Item(1).location.X = (size.Width - subTokens.Item(1).size.Width) / 2
            subTokens.Item(1).location.Y = subTokens.Item(0).size.Height + font.Size / 15

            subTokens.Item(0).position()
            subTokens.Item(1).position()
        End Sub

        'position of hat(character)
        Private Sub positionHat()
            subTokens.Item(0).location.X = 0
            subTokens.Item(0).location.Y = 0
            subTokens.Item(1).location.X = 0
            subTokens.Item(1).location.Y = -subTokens.Item(1).size.Height / 10
            type = "equation"
        End Sub

        'position of help - vertical stack thing
        Private Sub positonHelp()
            Dim currHeight As Single

            For Each subToken In subTokens
                ' Each row is placed directly below the previous one.
                subToken.position()
                subToken.location.X = 0
                subToken.location.Y = currHeight
                currHeight += subToken.size.Height
            Next
            type = "equation"
        End Sub

        ''' <summary>
        ''' Upper part on top, base below it and lower part at the bottom, each centered across the
        ''' width, as measureLimits stacks them.
        ''' </summary>
        Private Sub positionLimits()
            subTokens.Item(1).location = New PointF((size.Width - subTokens.Item(1).size.Width) / 2, 0)
            subTokens.Item(0).location = New PointF((size.Width - subTokens.Item(0).size.Width) / 2, subTokens.Item(1).size.Height)
            subTokens.Item(2).location = New PointF((size.Width - subTokens.Item(2).size.Width) / 2, subTokens.Item(1).size.Height + subTokens.Item(0).size.Height)

            subTokens.Item(0).position()
            subTokens.Item(1).position()
            subTokens.Item(2).position()
        End Sub

        ''' <summary>
        ''' The base is pushed down half the upper part's height; both scripts sit right of it, the
        ''' upper one at the top and the lower one at the bottom, as measureNoLimits sizes them.
        ''' </summary>
        Private Sub positionNoLimits()
            subTokens.Item(0).location = New PointF(0, subTokens.Item(1).size.Height / 2)
            subTokens.Item(1).location = New PointF(subTokens.Item(0).size.Width, 0)
            subTokens.Item(2).location = New PointF(subTokens.Item(0).size.Width, size.Height - subTokens.Item(2).size.Height)

            subTokens.Item(0).position()
            subTokens.Item(1).position()
            subTokens.Item(2).position()
        End Sub

        'the script's content fills it from the corner
        Private Sub positionScript()
            For Each subTok In subTokens
                subTok.location = New PointF(0, 0)
                subTok.position()
            Next
        End Sub

        Private Sub positionSqrt()
            ' The index sits a quarter of the font size in from the left, and the radicand starts
            ' right after the radical glyph. Radical and radicand are pushed down a tenth of the
            ' radical's height, into the room measureSqrt left for the bar.
            subTokens.Item(0).location.X = font.Size / 4
            subTokens.Item(0).location.Y = font.Size / 20 + subTokens.Item(2).size.Height / 10
            subTokens.Item(1).location.X = subTokens.Item(2).size.Width
            subTokens.Item(1).location.Y = font.Size / 15 + subTokens.Item(2).size.Height / 10
            subTokens.Item(2).location.X = 0
            subTokens.Item(2).location.Y = subTokens.Item(2).size.Height / 10

            subTokens.Item(0).position()
            subTokens.Item(1).position()
        End Sub

        Private Sub positionText()
            'make sure its all good
        End Sub

        'draws the actual equation
        Public Sub draw(ByVal location As PointF)
            'does different things according to the type of token
            Select Case type.ToLower()
                Case "equation"
                    drawEquation(location)
                Case "fract"
                    drawFract(location)
                Case "left"
                    drawExtremes(location)
                Case "limits"
                    drawEquation(location)
                Case "nolimits"
                    drawEquation(location)
                Case "power"
                    drawScript(location)
                Case "right"
                    drawExtremes(location)
                Case "sqrt"
                    drawSqrt(location)
                Case "subscript"
                    drawScript(location)
                Case "text"
                    drawText(location)
            End Select
        End Sub

        ''' <summary>
        ''' Each child is drawn at this token's location plus its own offset.
        ''' </summary>
        Private Sub drawEquation(ByVal location As PointF)
            For Each subtok In subTokens
                subtok.draw(New PointF(location.X + subtok.location.X, location.Y + subtok.location.Y))
            Next
        End Sub

        'draws an extreme (the left and right symbols in r expressions
        Private Sub drawExtremes(ByVal location As PointF)
            subTokens(1).draw(New PointF(location.X + subTokens(0).location.X, location.Y + subTokens(0).location.Y))
        End Sub

        'draws the fraction actual
        Private Sub drawFract(ByVal location As PointF)
            ' Line thickness is font.Size / 15 rounded to whole pixels, the same as the gap. The
            ' line spans the full width at vCenter.
            Dim pen As New Pen(currPen.Brush, CInt(font.Size / 15))

            'draws both children
            subTokens(0).draw(New PointF(location.X + subTokens(0).location.X, location.Y + subTokens(0).location.Y))
            subTokens(1).draw(New PointF(location.X + subTokens(1).location.X, location.Y + subTokens(1).location.Y))

            'draws the line
            g.DrawLine(pen, location.X, vCenter + location.Y, size.Width + location.X, vCenter + location.Y)
            pen.Dispose()

        End Sub

        'does the subscripts and powers
        Private Sub drawScript(ByVal location As PointF)
            For Each sub_token In subTokens
                sub_token.draw(New PointF(location.X + sub_token.location.X, location.Y + sub_token.location.Y))
            Next
        End Sub

        ''' <summary>
        ''' The bar is a thirteenth of the radical's width thick. It starts 99/101 of the way across
        ''' the radical and runs to the right edge at the radical's top.
        ''' </summary>
        Private Sub drawSqrt(ByVal location As PointF)
            'a temp pen for drawing the bar
            Dim tempPen As New Pen(currPen.Brush, CInt(subTokens.Item(2).size.Width / 13))

            'draws the radical
            subTokens.Item(2).draw(New PointF(location.X + subTokens.Item(2).location.X, location.Y + subTokens.Item(2).location.Y))

            'draws the exponent of the radicand
            subTokens.Item(0).draw(New PointF(location.X + subTokens.Item(0).location.X, location.Y + subTokens(0).location.Y))

            'draws the expression underneath the radicand
            subTokens.Item(1).draw(New PointF(location.X + subTokens.Item(1).location.X, location.Y + subTokens(1).location.Y))

            'draws the top bar if theres room
            If subTokens.Item(1).size.Height - subTokens.Item(2).size.Width / 13 > 0 Then
                ' Skipped when the radicand is no taller than the bar is thick.
                g.DrawLine(tempPen, location.X + subTokens.Item(2).size.Width * 99 / 101, subTokens.Item(2).location.Y + location.Y, location.X + size.Width, subTokens.Item(2).location.Y + location.Y)
            End If
            tempPen.Dispose()

        End Sub

        ''' <summary>
        ''' Draws each character where measureText measured it, in the same font and style.
        ''' </summary>
        Private Sub drawText(ByVal location As PointF)
            Dim x As Single = location.X

            For i As Integer = 0 To value.Length - 1
                Dim charFont As Font = characterFont(value(i))
                If charFont IsNot Nothing Then
                    betterDrawString(value(i), charFont, New PointF(x, location.Y))
                    x += betterMeasureString(value(i), charFont).Width
                    If charFont IsNot font Then charFont.Dispose()
                End If
            Next
        End Sub

        'pretty...
        Public Overrides Function ToString() As String
            Return type.ToString() + ": " + value
        End Function

        'creates a copy
        Public Function clone() As token
            Dim _clone As token
            ' The copy has the same type, value and font and a new list holding the same child
            ' objects, so changing a child shows in both. It has no size or position until it is
            ' laid out again.
            _clone = New token(type, value, font, subTokens, notItalic)

            Return _clone

        End Function

        'draws the bounding boxes of each token - used in development
        Public Sub drawBoundingBoxes(ByVal loc As PointF)

            ' A green box and a red center line for each token, each shifted by its parent's
            ' offset.
            g.DrawRectangle(Pens.Green, loc.X + location.X, loc.Y + location.Y, size.Width - 1, size.Height - 1)
            g.DrawLine(Pens.Red, loc.X + location.X, loc.Y + location.Y + vCenter, size.Width - 1 + loc.X + location.X, vCenter + loc.Y + location.Y)

            For Each subToken In subTokens
                subToken.drawBoundingBoxes(New PointF(location.X + loc.X, location.Y + loc.Y))
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Splits str into the children of one "equation" token, names each child's type from its
    ''' command, then builds the structure each command needs. Commands start with "\". "^" and "_"
    ''' take one character or one braced group. Other runs of characters become text.
    ''' </summary>
    Private Function parse(ByVal str As String, ByVal passFont As Font) As token

        'the token that is returned. Will hold a big parse function
        Dim returnToken As token

        'counts the opening and closing brackets of a command
        Dim openBrackets As Integer = 0
        Dim closeBrackets As Integer = 0

        'where the last closing bracket ends
        Dim lastWhiteEnd As Integer = 0

        'the location where the command ends
        Dim lastLocation As Integer

        'used to see if we've found a delimiter between tokens
        Dim foundSpace As Boolean = False

        'delim string used for seperating the strign ito tokens
        Dim delim As String = "+-*/^_()=\ "

        'current location in str you're parsing
        Dim currLocation As Integer = 0

        'when did you last check for space
        Dim beginPosition As Integer = 0

        'seperated token list
        Dim seperatedTokens As New List(Of token)

        'used to store all special characters to be reparsed
        Dim reparse As List(Of token) = New List(Of token)

        'returnToken initialization
        returnToken = New token("equation", str, passFont)

        'split the equation up by spaces and delimters for special characters
        currLocation = 0
        While currLocation < str.Length

            ' A backslash first flushes any non-blank text gathered since beginPosition as its own
            ' token; an all-blank run is dropped.
            If str(currLocation) = "\" Then

                'if there are characters between the last space and your current location that are not a space
                If currLocation - beginPosition > 0 And Not spaceBetween(str, beginPosition, currLocation - 1) Then
                    'if there is no space between spaces, create a new token and put the characters between the last space and your current position in the token
                    returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, currLocation - beginPosition), passFont))
                    beginPosition = currLocation
                ElseIf spaceBetween(str, beginPosition, currLocation - 1) Then
                    beginPosition = currLocation
                End If

                'set back locations
                openBrackets = 0
                closeBrackets = 0

                'search for the end of the equation
                For lastLocation = currLocation + 1 To str.Length - 1
                    'keep track of the brackets
                    If str(lastLocation) = "{" Or str(lastLocation) = "[" Then
                        openBrackets = openBrackets + 1
                        'if you see a curly bracket in the loop
                    ElseIf str(lastLocation) = "}" Or str(lastLocation) = "]" Then
                        closeBrackets = closeBrackets + 1
                    End If
                    ' A command ends when its brackets balance and the next non-space character
                    ' does not open another group. So "\fract{a}{b}" stays one token, while
                    ' "\fract{a} x" ends after the first "}".
                    If openBrackets = closeBrackets And (openBrackets * closeBrackets <> 0) And nextCharIgnoringSpaces(str, lastLocation + 1) <> "{" And nextCharIgnoringSpaces(str, lastLocation + 1) <> "[" Then
                        returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, lastLocation - beginPosition + 1), passFont))
                        beginPosition = lastLocation + 1
                        Exit For
                        'if the entire limits is over then lastLocation will equal the length of the equation
                    ElseIf lastLocation = str.Length - 1 Then
                        ' If the last character is reached without a balance point, everything
                        ' from beginPosition to the end of str becomes the command.
                        For counter As Integer = lastLocation To str.Length - 1
                            If str(counter) = "}" Then
                                'the last closing bracket is at counter
                                lastWhiteEnd = counter
                                'if lastWhiteEnd is 0 itll yell at you if its a fract with no space between his billy bolsh
                            ElseIf counter = str.Length - 1 And lastWhiteEnd = 0 Then
                                lastWhiteEnd = str.Length - 1
                            End If
                        Next
                        returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, lastWhiteEnd - beginPosition + 1), passFont))
                        beginPosition = lastWhiteEnd - beginPosition + 1
                        'if the loop decides a limits is over then beginPosition will be the last index
                        currLocation = lastWhiteEnd
                        Exit For
                    End If

                    'outside of brackets a delimiter ends the command
                    If openBrackets = closeBrackets Then
                        ' Outside brackets, a delimiter ends a bare command such as "\pi+x".
                        ' lastLocation steps back one so that scanning resumes on the delimiter
                        ' itself, after currLocation takes it and the loop adds one.
                        For k As Integer = 0 To delim.Length - 1
                            If str(lastLocation) = delim(k) Then
                                returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, lastLocation - beginPosition), passFont))
                                beginPosition = lastLocation
                                lastLocation = lastLocation - 1
                                foundSpace = True
                                Exit For
                            End If
                        Next
                    End If

                    If foundSpace Then
                        foundSpace = False
                        Exit For
                    End If

                Next
                currLocation = lastLocation

            ElseIf str(currLocation) = "^" Or str(currLocation) = "_" Then
                If currLocation < str.Length - 1 Then
                    If str(currLocation + 1) = "{" Then
                        ' A braced script becomes one power or subscript token holding only the
                        ' brace contents. Example: in "x^{ab}" with "^" at 1, the value "^ab" has
                        ' length 3. currLocation moves to 1 + 3 + 1 = 5, the closing brace, and
                        ' beginPosition moves to 6.
                        If parseParenthesis(str.Substring(currLocation + 1), 0, "{", "}").Length > 0 Then
                            If currLocation <> beginPosition Then
                                returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, currLocation - beginPosition), passFont))
                            End If
                            beginPosition = currLocation
                            returnToken.subTokens.Add(New token("temp", str(currLocation) + parseParenthesis(str.Substring(currLocation + 1), 0, "{", "}"), passFont))
                            currLocation = currLocation + returnToken.subTokens(returnToken.subTokens.Count - 1).value.Length + 1
                            beginPosition = currLocation + 1
                            If returnToken.subTokens(returnToken.subTokens.Count - 1).value(0) = "^" Then
                                returnToken.subTokens(returnToken.subTokens.Count - 1).type = "power"
                            Else
                                returnToken.subTokens(returnToken.subTokens.Count - 1).type = "subscript"
                            End If
                            returnToken.subTokens(returnToken.subTokens.Count - 1).value = returnToken.subTokens(returnToken.subTokens.Count - 1).value.Substring(1)
                        Else
                            ' An empty braced group produces no script token.
                            beginPosition = currLocation + 1
                            currLocation = currLocation + 1
                        End If
                    Else
                        ' Without braces only the next character is the script: "x^2y" gives text
                        ' "x", power "2" and text "y".
                        If currLocation <> beginPosition Then
                            returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, currLocation - beginPosition), passFont))
                        End If
                        returnToken.subTokens.Add(New token("temp", str(currLocation + 1), passFont))
                        If str(currLocation) = "^" Then
                            returnToken.subTokens.Item(returnToken.subTokens.Count - 1).type = "power"
                        Else
                            returnToken.subTokens.Item(returnToken.subTokens.Count - 1).type = "subscript"
                        End If
                        beginPosition = currLocation + 2
                        currLocation = currLocation + 1
                    End If
                Else
                    ' A trailing "^" or "_" is cut off str, and the text before it is flushed.
                    str = str.Substring(0, str.Length - 1)
                    returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, currLocation - beginPosition), passFont))
                    beginPosition = currLocation + 1
                End If
            ElseIf currLocation = str.Length - 1 Then
                ' The last character flushes whatever text remains.
                returnToken.subTokens.Add(New token("temp", str.Substring(beginPosition, currLocation - beginPosition + 1), passFont))
                beginPosition = currLocation + 1
            End If
            currLocation = currLocation + 1
        End While

        'set types
        For i As Integer = 0 To returnToken.subTokens.Count - 1
            ' A command token is named by the text between "\" and its first "{" or "[", with
            ' spaces removed, or by everything after "\" when there is no bracket. "\fract{a}{b}"
            ' gets type "fract". A lone "\" keeps type "temp". Only "temp" tokens are renamed, so
            ' power and subscript tokens keep their type even when their content starts with "\".
            If returnToken.subTokens(i).value.Length <> 0 Then
                If returnToken.subTokens(i).value(0) = "\" Then
                    For counter As Integer = 1 To returnToken.subTokens(i).value.Length - 1
                        If returnToken.subTokens(i).value(counter) = "{" And returnToken.subTokens(i).type = "temp" Or returnToken.subTokens(i).value(counter) = "[" And returnToken.subTokens(i).type = "temp" Then
                            returnToken.subTokens(i).type = returnToken.subTokens(i).value.Substring(1, counter - 1).Replace(" ", "")
                            Exit For
                        ElseIf counter = returnToken.subTokens(i).value.Length - 1 And returnToken.subTokens(i).type = "temp" Then
                            returnToken.subTokens(i).type = returnToken.subTokens(i).value.Substring(1, counter).Replace(" ", "")
                            Exit For
                        End If
                    Next
                Else
                    If returnToken.subTokens(i).type = "temp" Then
                        returnToken.subTokens(i).type = "text"
                    End If
                End If
            End If
        Next

        'parse the special symbols
        For i As Integer = 0 To returnToken.subTokens.Count - 1
            ' Symbol commands are replaced first; everything else is built by type. bar, hat and
            ' left are collected in reparse so they run after every other child has been
            ' processed, because they take characters from the tokens that follow them.
            If Not parseSpecialCharacters(returnToken.subTokens(i), False) Then
                Dim type As String = returnToken.subTokens(i).type.ToLower()
                Select Case type
                    Case "bar"
                        reparse.Add(returnToken.subTokens(i))
                    Case "fract"
                        fract(returnToken.subTokens(i))
                    Case "hat"
                        reparse.Add(returnToken.subTokens(i))
                    Case "limits"
                        limits(returnToken.subTokens(i))
                    Case "nolimits"
                        limits(returnToken.subTokens(i))
                    Case "power"
                        script(returnToken.subTokens(i))
                    Case "right"
                        'do nothing
                    Case "subscript"
                        script(returnToken.subTokens(i))
                    Case "sqrt"
                        sqrt(returnToken.subTokens(i))
                    Case "left"
                        reparse.Add(returnToken.subTokens(i))
                    Case "text"
                        'do nothing
                    Case Else
                        'no more back to back limits(lim, integration,...)
                        If Not type = "temp" Then

                            ' Only the last child can set helpToken. The unknown command is then
                            ' shown as upright text of its own name.
                            If i = returnToken.subTokens.Count - 1 Then

                                If help(returnToken.subTokens(i)).Count > 0 Then
                                    helpToken = New token("help", "help", passFont)
                                    helpToken.subTokens.AddRange(help(returnToken.subTokens(i)))
                                End If
                            End If


                            returnToken.subTokens(i).value = returnToken.subTokens(i).type
                            returnToken.subTokens(i).notItalic = True
                            returnToken.subTokens(i).type = "text"
                        End If
                End Select
            End If
        Next

        'do the special characters after
        Dim type1 As String
        If reparse.Count > 0 Then
            beginPosition = 0
            For i As Integer = 0 To reparse.Count - 1
                type1 = reparse.Item(i).type.ToLower()
                Select Case type1
                    Case "bar"
                        bar(reparse.Item(i), returnToken)
                    Case "hat"
                        hat(reparse.Item(i), returnToken)
                    Case "left"
                        left(reparse.Item(i), returnToken)
                End Select
            Next
        End If

        'return the token so basicaly nothing but the parsing part
        Return returnToken

    End Function

    ''' <summary>
    ''' There are three modes. With search and symToString both False, a command type is swapped for
    ''' its symbol. With search True, one suggestion entry is added as a child for each names or
    ''' operators entry that starts with the token's value. With symToString True, symbols in the
    ''' value are turned back into "\command " text. Entries in names, operators and newNames are
    ''' "command symbol", split at the first space.
    ''' </summary>
    Private Function parseSpecialCharacters(ByVal currToken As token, ByVal search As Boolean, Optional ByVal symToString As Boolean = False) As Boolean
        'changes the name of special commands to their special symbol
        Dim newNames() As String = {
            "neg ҉",
            "horse ♞",
            "spade ♠",
            "club ♣",
            "diamond ♦",
            "heart ♥",
            "dirt ▓",
            "sun ☼",
            "smile ☺",
            "iint ∫∫",
            "iiint ∫∫∫",
            "snowflake ❆",
            "baseballdiamond ❖",
            "lncabin ⌂",
            "space ϿϿ"
        }

        'They're weird
        Dim beginLoc As Integer
        If Not search And Not symToString Then
            'replace the special command with special symbol
            For k As Integer = 0 To names.Length - 1

                'used to name functions
                beginLoc = names(k).IndexOf(" ")

                ' A match rewrites the token as upright text holding the symbol and returns True,
                ' so parse skips its type dispatch.
                If names(k).Substring(0, beginLoc) = currToken.type Then
                    currToken.value = names(k).Substring(beginLoc + 1)
                    currToken.type = "text"
                    currToken.notItalic = True
                    Return True
                End If

            Next
            For k As Integer = 0 To operators.Length - 1

                beginLoc = operators(k).IndexOf(" ")

                If operators(k).Substring(0, beginLoc) = currToken.type Then
                    ' Operator symbols get a Ͽ on each side, which changeCharacters turns into
                    ' spaces around the symbol.
                    currToken.value = "Ͽ" + operators(k).Substring(beginLoc + 1) + "Ͽ"
                    currToken.type = "text"
                    currToken.notItalic = True
                    Return True
                End If

                ' Only text is spaced out; a command keeps its type and its parts are parsed on their own.
                If currToken.type = "text" AndAlso Not currToken.value.IndexOf(operators(k).Substring(beginLoc + 1)) = -1 Then
                    currToken.value = currToken.value.Substring(0, currToken.value.IndexOf(operators(k).Substring(beginLoc + 1))) + "Ͽ" + operators(k).Substring(beginLoc + 1) + "Ͽ" + currToken.value.Substring(currToken.value.IndexOf(operators(k).Substring(beginLoc + 1)) + 1)
                    currToken.type = "text"
                    currToken.notItalic = True
                    Return True
                End If

            Next


            'replace the special command with its special symbol
            For k As Integer = 0 To newNames.Length - 1

                'used to find first sapce
                beginLoc = newNames(k).IndexOf(" ")

                ' newNames is checked last, so a command also listed in names or operators takes
                ' that symbol instead.
                If newNames(k).Substring(0, beginLoc) = currToken.type Then
                    currToken.value = newNames(k).Substring(beginLoc + 1)
                    currToken.type = "text"
                    currToken.notItalic = True
                    Return True
                End If

            Next
        ElseIf Not symToString Then
            ' Each suggestion is an equation: the typed part in bold, the rest of the command name
            ' in regular type, then Ͽ and the symbol. With an entry "abc X" and value "a", it
            ' reads bold "a", then "bc", then a space and "X".
            For k As Integer = 0 To names.Length - 1
                If names(k).IndexOf(currToken.value) = 0 Then

                    currToken.subTokens.Add(New token("equation", currToken.value, currToken.font))

                    If names(k).IndexOf(currToken.value) > 0 Then
                        currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", names(k).Substring(0, names(k).IndexOf(currToken.value)), currToken.font))
                    End If

                    'adds the actual comand to symbol
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", names(k).Substring(names(k).IndexOf(currToken.value), currToken.value.Length), New Font(currToken.font.FontFamily, currToken.font.Size, FontStyle.Bold, currToken.font.Unit)))
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Item(currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Count - 1).notItalic = True

                    'if the user has passed the command (meaning they'd like to parse its arguments), then change the name of the token for help
                    If names(k).IndexOf(currToken.value) + currToken.value.Length < names(k).IndexOf(" ") Then
                        currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", names(k).Substring(names(k).IndexOf(currToken.value) + currToken.value.Length, names(k).IndexOf(" ") - names(k).IndexOf(currToken.value) - currToken.value.Length), currToken.font))
                    End If

                    'for help
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", "Ͽ" + names(k).Substring(names(k).IndexOf(" ") + 1), currToken.font))
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Item(currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Count - 1).notItalic = True
                End If
            Next
            For k As Integer = 0 To operators.Length - 1
                If operators(k).IndexOf(currToken.value) = 0 Then
                    currToken.subTokens.Add(New token("equation", currToken.value, currToken.font))

                    If operators(k).IndexOf(currToken.value) > 0 Then
                        currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", operators(k).Substring(0, operators(k).IndexOf(currToken.value)), currToken.font))
                    End If

                    'adds the actual command to symbol
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", operators(k).Substring(operators(k).IndexOf(currToken.value), currToken.value.Length), New Font(currToken.font.FontFamily, currToken.font.Size, FontStyle.Bold, currToken.font.Unit)))
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Item(currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Count - 1).notItalic = True

                    If operators(k).IndexOf(currToken.value) + currToken.value.Length < operators(k).IndexOf(" ") Then
                        currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", operators(k).Substring(operators(k).IndexOf(currToken.value) + currToken.value.Length, operators(k).IndexOf(" ") - operators(k).IndexOf(currToken.value) - currToken.value.Length), currToken.font))
                    End If

                    'for help
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Add(New token("text", "Ͽ" + operators(k).Substring(operators(k).IndexOf(" ") + 1), currToken.font))
                    currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Item(currToken.subTokens.Item(currToken.subTokens.Count - 1).subTokens.Count - 1).notItalic = True
                End If
            Next
            ' Search mode always returns True, even when nothing matched.
            Return True
        Else
            For k As Integer = 0 To names.Length - 1
                beginLoc = names(k).IndexOf(" ")
                While currToken.value.Contains(names(k).Substring(beginLoc + 1))
                    ' Each symbol occurrence becomes "\" + command + " ", repeated until none
                    ' remain. With an entry "abc X", "1X2" becomes "1\abc 2".
                    currToken.value = currToken.value.Substring(0, currToken.value.IndexOf(names(k).Substring(beginLoc + 1))) + "\" + names(k).Substring(0, beginLoc) + " " + currToken.value.Substring(currToken.value.IndexOf(names(k).Substring(beginLoc + 1)) + names(k).Substring(beginLoc + 1).Length)
                End While
            Next
            For k As Integer = 0 To operators.Length - 1
                beginLoc = operators(k).IndexOf(" ")
                While currToken.value.Contains(operators(k).Substring(beginLoc + 1))
                    ' Only one character past the match is skipped, so operator symbols are taken
                    ' as one character long.
                    currToken.value = currToken.value.Substring(0, currToken.value.IndexOf(operators(k).Substring(beginLoc + 1))) + "\" + operators(k).Substring(0, beginLoc) + " " + currToken.value.Substring(currToken.value.IndexOf(operators(k).Substring(beginLoc + 1)) + 1)
                End While
            Next
            Return True
        End If
        Return False
    End Function

    'token for making vectors and stuff
    Private Sub bar(ByVal currToken As token, ByVal mainToken As token)
        ' Puts a bar over the first non-space character after the command. Child 0 becomes that
        ' character and child 1 the bar glyph, and the character is cut from the token it came
        ' from. With no non-blank token after it, the bar goes over a placeholder.
        Dim locateNext As Integer

        'finds a non-whitespace token to add the bar to
        locateNext = mainToken.subTokens.IndexOf(currToken) + 1
        While locateNext < mainToken.subTokens.Count AndAlso mainToken.subTokens(locateNext).value.Replace(" ", "").Length = 0
            locateNext = locateNext + 1
        End While
        ' With nothing after the command, it goes over a placeholder.
        If locateNext = mainToken.subTokens.Count Then mainToken.subTokens.Add(New token("text", "Ͽ", currToken.font))

        'the token being acted upon
        currToken.subTokens.Add(New token("text", mainToken.subTokens.Item(locateNext).value.Replace(" ", "").Substring(0, 1), currToken.font))

        'if the original token is only one character long, thrash it
        If (mainToken.subTokens(locateNext).value.Replace(" ", "").Length = 1) Then
            ' A one-character source is emptied rather than removed; empty text tokens are skipped
            ' when fonts are set.
            mainToken.subTokens(locateNext).value = ""
        ElseIf mainToken.subTokens(locateNext).value.Replace(" ", "").Length > 1 Then
            'otherwise make the substring one character shorter and remove any spaces leading it
            While mainToken.subTokens(locateNext).value.Substring(0, 1) = " "
                mainToken.subTokens(locateNext).value = mainToken.subTokens(locateNext).value.Substring(1)
            End While
            mainToken.subTokens(locateNext).value = mainToken.subTokens.Item(locateNext).value.Substring(1)
        End If

        'the bar to push the character back
        currToken.subTokens.Add(New token("text", "‾", New Font("High Tower Text", 100, currToken.font.Style, GraphicsUnit.Pixel)))

    End Sub


    'token for fractions
    Private Sub fract(ByVal currtoken As token)
        ' Drops the leading "\fract" (6 characters). If at most one character is left, the
        ' fraction gets two placeholder children.
        currtoken.value = currtoken.value.Substring(6)
        ' Ͽ placeholders measure as one space, so an empty fraction still has a visible size.
        If currtoken.value.Length <= 1 Then
            currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
            currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
        Else

            'takes the spaces off the current token
            While currtoken.value.Length > 2 And currtoken.value(0) = " "
                currtoken.value = currtoken.value.Substring(1)
            End While

            'adds the numerator onto the token
            currtoken.subTokens.Add(parse(parseParenthesis(currtoken.value, 0, "{", "}"), currtoken.font))

            ' The denominator search starts just past the numerator and its two braces. With
            ' "{a}{b}" the numerator "a" has length 1, so the search starts at 3 and finds "b".
            If currtoken.value.Length > currtoken.subTokens(0).value.Length + 2 Then
                'takes the spaces off the current token
                While currtoken.value(currtoken.subTokens(0).value.Length + 2) = " "
                    currtoken.value = currtoken.value.Substring(1)
                End While

                currtoken.subTokens.Add(parse(parseParenthesis(currtoken.value, currtoken.subTokens(0).value.Length + 2, "{", "}"), currtoken.font))
            Else
                currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
            End If

            ' Empty parts become Ͽ so they keep a one-space size.
            If currtoken.subTokens(0).value = "" Then currtoken.subTokens(0).value = "Ͽ"
            If currtoken.subTokens(1).value = "" Then currtoken.subTokens(1).value = "Ͽ"
            ' Fonts are set here so the parts carry their two-thirds size even before Layout.
            currtoken.setFontSizeForAllChildren(currtoken.font)
        End If

    End Sub

    ''' <summary>
    ''' Works like bar, with a caret glyph that positionHat lifts by a tenth of its height.
    ''' </summary>
    Private Sub hat(ByVal currToken As token, ByVal mainToken As token)
        Dim locateNext As Integer

        'finds a non-whitespace token to add the bar to
        locateNext = mainToken.subTokens.IndexOf(currToken) + 1
        While locateNext < mainToken.subTokens.Count AndAlso mainToken.subTokens(locateNext).value.Replace(" ", "").Length = 0
            locateNext = locateNext + 1
        End While
        ' With nothing after the command, it goes over a placeholder.
        If locateNext = mainToken.subTokens.Count Then mainToken.subTokens.Add(New token("text", "Ͽ", currToken.font))

        'the token being acted upon
        currToken.subTokens.Add(New token("text", mainToken.subTokens.Item(locateNext).value.Replace(" ", "").Substring(0, 1), currToken.font))

        'if the original token is only one character long, thrash it
        If (mainToken.subTokens(locateNext).value.Replace(" ", "").Length = 1) Then
            mainToken.subTokens(locateNext).value = ""
        ElseIf mainToken.subTokens(locateNext).value.Replace(" ", "").Length > 1 Then
            'otherwise make the substring one character shorter and remove any spaces leading it
            While mainToken.subTokens(locateNext).value.Substring(0, 1) = " "
                mainToken.subTokens(locateNext).value = mainToken.subTokens(locateNext).value.Substring(1)
            End While
            mainToken.subTokens(locateNext).value = mainToken.subTokens.Item(locateNext).value.Substring(1)
        End If

        'the hat to put over the character
        currToken.subTokens.Add(New token("text", "^", New Font("High Tower Text", 100, currToken.font.Style, GraphicsUnit.Pixel)))

    End Sub

    ''' <summary>
    ''' Wraps the tokens after "\left", up to the balancing right, in an equation kept as child 0;
    ''' when rightPosition is 0 it wraps everything after the command. Child 1 is the bracket
    ''' character. The enclosed tokens also stay in mainToken and are drawn there; drawExtremes
    ''' draws only the bracket. A "\left" in last position is left untouched.
    ''' </summary>
    Private Sub left(ByVal currToken As token, ByVal mainToken As token)
        Dim leftCount As Integer = 0
        Dim locateNext As Integer
        Dim rightCount As Integer = 0
        Dim bracketPosition As token
        Dim rightPosition As Integer

        If mainToken.subTokens.IndexOf(currToken) = mainToken.subTokens.Count - 1 Then

        Else

            'remove the left part of the equation
            currToken.value = currToken.value.Substring(5)

            'finds the location of the right function
            locateNext = mainToken.subTokens.IndexOf(currToken)

            ' left and right tokens are counted from this left on. rightPosition is the first index
            ' at which the two counts are equal.
            For i As Integer = locateNext To mainToken.subTokens.Count - 1
                If mainToken.subTokens(i).type.ToLower() = "left" Then
                    leftCount = leftCount + 1
                End If
                If mainToken.subTokens(i).type.ToLower() = "right" Then
                    rightCount = rightCount + 1
                End If
                If rightCount = leftCount Then
                    rightPosition = i
                    Exit For
                End If
            Next

            'assigns the bracketPosition token
            bracketPosition = New token("equation", " ", currToken.font)

            'puts the equation into a seperate token
            currToken.subTokens.Add(New token("equation", "", currToken.font))

            'if you have more than one operator title the "subTokens" in between
            If rightPosition <> 0 Then
                'for each + operator in the patten of left\ equation right\
                For i As Integer = locateNext + 1 To rightPosition - 1
                    currToken.subTokens.Item(0).subTokens.Add(mainToken.subTokens(i))
                Next
            Else
                For i As Integer = locateNext + 1 To mainToken.subTokens.Count - 1
                    currToken.subTokens.Item(0).subTokens.Add(mainToken.subTokens(i))
                Next
            End If

            currToken.subTokens.Item(0).measureToken()
            ' An empty interior falls back to the height of "a", so it has a height at this point.
            If currToken.subTokens.Item(0).size.Height = 0 Then currToken.subTokens.Item(0).size.Height = betterMeasureString("a", currToken.font).Height

            'puts the bracket on the equation
            currToken.subTokens.Add(New token("text", currToken.subTokens.Item(0).subTokens.Item(0).value.Replace(" ", "").Substring(0, 1), currToken.font))

            'reduce the length of the token it's modifying
            While mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value = ""
                ' The bracket character comes from the front of the next token: empty tokens are
                ' removed, leading spaces trimmed, and one character cut off.
                mainToken.subTokens.RemoveAt(mainToken.subTokens.IndexOf(currToken) + 1)
            End While
            While mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value(0) = " "
                mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value = mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value.Substring(1)
            End While
            mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value = mainToken.subTokens.Item(mainToken.subTokens.IndexOf(currToken) + 1).value.Substring(1)

            currToken.subTokens(1).notItalic = True

            'add another bracket
            If rightPosition <> 0 And rightPosition < mainToken.subTokens.Count - 1 Then
                currToken.subTokens.Add(New token("text", mainToken.subTokens.Item(rightPosition + 1).value.Substring(0, 1), currToken.font))
                ' Giving the right token the same enclosed equation as child 0 makes extremesFont
                ' size both brackets to the same height.
                mainToken.subTokens.Item(rightPosition).subTokens.Add(currToken.subTokens(0))
                While mainToken.subTokens.Item(rightPosition + 1).value = ""
                    mainToken.subTokens.RemoveAt(rightPosition + 1)
                End While
                While mainToken.subTokens.Item(rightPosition + 1).value(0) = " "
                    mainToken.subTokens.Item(rightPosition + 1).value = mainToken.subTokens.Item(rightPosition + 1).value.Substring(1)
                End While
                mainToken.subTokens.Item(rightPosition).subTokens.Add(New token("text", mainToken.subTokens.Item(rightPosition + 1).value.Replace(" ", "").Substring(0, 1), currToken.font))
                mainToken.subTokens.Item(rightPosition + 1).value = mainToken.subTokens.Item(rightPosition + 1).value.Substring(1)
                If mainToken.subTokens.Item(rightPosition + 1).value = "" Then mainToken.subTokens.Item(rightPosition + 1).value = " "
            End If

            currToken.vCenter = bracketPosition.vCenter

        End If
    End Sub

    'possibly useful for implementing limits
    Private Sub lim(ByVal currToken As token)
        ' Drops "\lim" (4 characters). The children are the first two braced groups parsed at
        ' two-thirds size, or Ͽ placeholders, then "lim" at two-thirds size and an arrow at half
        ' size.
        currToken.value = currToken.value.Substring(4)
        Dim beg As Integer
        If Not parseParenthesis(currToken.value, 0, "{", "}").Length = 0 Then
            currToken.subTokens.Add(parse(parseParenthesis(currToken.value, 0, "{", "}"), New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
            beg = parseParenthesis(currToken.value, 0, "{", "}").Length + 2
            If beg > currToken.value.Length - 1 Then beg = currToken.value.Length - 1
            If Not parseParenthesis(currToken.value, 0, "{", "}").Length = 0 Then
                currToken.subTokens.Add(parse(parseParenthesis(currToken.value, beg, "{", "}"), New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
            Else
                currToken.subTokens.Add(New token("text", "Ͽ", New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
            End If
        Else
            currToken.subTokens.Add(New token("text", "Ͽ", New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
            currToken.subTokens.Add(New token("text", "Ͽ", New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
        End If
        currToken.subTokens.Add(New token("text", "lim", New Font(currToken.font.Name, currToken.font.Size * 2 / 3, currToken.font.Style, currToken.font.Unit)))
        currToken.subTokens.Add(New token("text", "→", New Font(currToken.font.Name, currToken.font.Size / 2, currToken.font.Style, currToken.font.Unit)))

        currToken.subTokens.Item(2).notItalic = False
        currToken.subTokens.Item(3).notItalic = True

    End Sub

    ''' <summary>
    ''' Cuts the value at its first "{" and reads three consecutive braced groups: base, upper and
    ''' lower. Each start skips the earlier contents plus two braces each, so for "{x}{a}{b}" the
    ''' groups start at 0, 3 and 6. Without a "{", all three groups are empty.
    ''' </summary>
    Private Sub limits(ByVal currToken As token)
        'remove the limits portion of the equation
        currToken.value = If(currToken.value.Contains("{"), currToken.value.Substring(currToken.value.IndexOf("{")), "")
        'adds the limit portion onto the token
        currToken.subTokens.Add(New token("text", parseParenthesis(currToken.value, 0, "{", "}"), currToken.font))
        currToken.subTokens.Add(New token("power", parseParenthesis(currToken.value, currToken.subTokens(0).value.Length + 2, "{", "}"), currToken.font))
        currToken.subTokens.Add(New token("subscript", parseParenthesis(currToken.value, currToken.subTokens(0).value.Length + 2 + currToken.subTokens(1).value.Length + 2, "{", "}"), currToken.font))
        ' Each part's parsed content becomes its only child; the part's own value stays the raw
        ' text.
        currToken.subTokens.Item(0).subTokens.Add(parse(currToken.subTokens(0).value, currToken.font))
        currToken.subTokens.Item(1).subTokens.Add(parse(currToken.subTokens(1).value, currToken.font))
        currToken.subTokens.Item(2).subTokens.Add(parse(currToken.subTokens(2).value, currToken.font))

        ' Empty scripts become text, which measures zero wide and zero high, so they add nothing
        ' to the stack.
        If currToken.subTokens(1).value = "" Then currToken.subTokens(1).type = "text"
        If currToken.subTokens(2).value = "" Then currToken.subTokens(2).type = "text"

    End Sub

    'sorts the script type replaces curly pos with a script
    Private Sub script(ByVal currToken As token)
        ' The value no longer has its "^" or "_" and braces, so it parses as plain content. Fonts
        ' are set now so the child starts at half size.
        currToken.subTokens.Add(parse(currToken.value, currToken.font))
        currToken.setFontSizeForAllChildren(currToken.font)
    End Sub

    'puts **one** root sign in.
    Private Sub sqrt(ByVal currtoken As token)
        Dim begIndex As Integer
        ' "\sqrt" (5 characters) with at most one more character gives two placeholders, for the
        ' index and the radicand. Otherwise an optional [n] index, parsed at one-third size,
        ' becomes child 0, and the braced radicand becomes child 1. For "[3]{x}" the index is "3"
        ' and the radicand search starts at 1 + 2 = 3.
        If currtoken.value.Length <= 6 Then
            currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
            currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
        Else

            begIndex = 0
            'substrings the value to remove the sqrt portion of the equation
            currtoken.value = currtoken.value.Substring(5)

            'removes the spaces from the current token
            While currtoken.value(0) = " "
                currtoken.value = currtoken.value.Substring(1)
            End While

            If Not parseParenthesis(currtoken.value, 0, "[", "]").Length() = 0 Then
                'adds the power of the radicand parsed over the current token's value
                currtoken.subTokens.Add(parse(parseParenthesis(currtoken.value, 0, "[", "]"), New Font(currtoken.font.FontFamily, currtoken.font.Size / 3, currtoken.font.Style, currtoken.font.Unit)))

                'sets the begining index of the radicand
                begIndex = parseParenthesis(currtoken.value, 0, "[", "]").Length + 2

                If begIndex >= currtoken.value.Length Then
                    begIndex = currtoken.value.Length - 1
                End If
            Else
                ' An empty "[]" parses to nothing, so the radicand search jumps to the first "{".
                If currtoken.value.Replace(" ", "")(0) = "[" Then
                    begIndex = currtoken.value.IndexOf("{")
                End If
                currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
            End If

            'make the first of the two subtokens the power of the radicand
            If Not parseParenthesis(currtoken.value, begIndex, "{", "}").Length = 0 Then
                'makes the expression underneath the radicand the second of the two subtokens
                currtoken.subTokens.Add(parse(parseParenthesis(currtoken.value, begIndex, "{", "}"), currtoken.font))
            Else
                'makes a blank field if there is no expression underneath the radicand
                currtoken.subTokens.Add(New token("text", "Ͽ", currtoken.font))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds one suggestion row for every working type that contains the typed command anywhere in
    ''' its name. A row holds the text before the match in regular type, the match in bold, the rest
    ''' in regular type, then that type's help text. The help text has Ͽ in place of spaces because
    ''' changeCharacters removes plain spaces. The last row is a "help" token holding symbol
    ''' suggestions for the value minus its first character.
    ''' </summary>
    Private Function help(ByVal currToken As token) As List(Of token)
        'used to populate and return function list
        Dim _list As New List(Of token)
        Dim tempToken As token

        For i As Integer = 0 To workingTypes.Length - 1
            'if the type is similar enough, then there is an actually help token
            If Not workingTypes(i).IndexOf(currToken.type.ToLower()) = -1 Then
                _list.Add(New token("equation", "", currToken.font))
                'if the command is similar enough but not necessarily, the command will be at least the length of the first element. thus if its not there the type will have no ot written down in it
                If workingTypes(i).IndexOf(currToken.type.ToLower()) > 0 Then
                    _list(_list.Count - 1).subTokens.Add(New token("text", workingTypes(i).Substring(0, workingTypes(i).IndexOf(currToken.type.ToLower())), New Font(currToken.font.FontFamily, currToken.font.Size, FontStyle.Regular, currToken.font.Unit)))
                    _list(_list.Count - 1).value = _list(_list.Count - 1).subTokens(0).value
                End If

                'put the name of  the function into the text
                _list(_list.Count - 1).subTokens.Add(New token("text", workingTypes(i).Substring(workingTypes(i).IndexOf(currToken.type.ToLower()), currToken.type.Length), New Font(currToken.font.FontFamily, currToken.font.Size, FontStyle.Bold, currToken.font.Unit)))
                _list(_list.Count - 1).subTokens(_list(_list.Count - 1).subTokens.Count - 1).notItalic = True

                _list(_list.Count - 1).value += workingTypes(i).Substring(workingTypes(i).IndexOf(currToken.type.ToLower()), currToken.type.Length)

                'if there is a difference between the function and the command add in the rest of the help
                If Not _list(_list.Count - 1).subTokens(0).value = workingTypes(i) Then
                    _list(_list.Count - 1).subTokens.Add(New token("text", workingTypes(i).Substring(workingTypes(i).IndexOf(currToken.type.ToLower()) + currToken.type.Length), New Font(currToken.font.FontFamily, currToken.font.Size, FontStyle.Regular, currToken.font.Unit)))
                    _list(_list.Count - 1).value += workingTypes(i).Substring(workingTypes(i).IndexOf(currToken.type.ToLower()) + currToken.type.Length)
                End If

                'the second section is completed with explinations in text
                _list(_list.Count - 1).subTokens.Add(New token("text", New token(_list(_list.Count - 1).value, "", currToken.font).help.Replace(" ", "Ͽ"), currToken.font))
            End If
        Next

        'creates a temporary token
        tempToken = New token("help", currToken.value.Substring(1), currToken.font)

        'takes the special symbols out of the token
        parseSpecialCharacters(tempToken, True)

        'adds it to the list
        _list.Add(tempToken)
        Return _list
    End Function

    'sees if there is a space between two indexes on an equation
    Private Function spaceBetween(ByVal str As String, ByVal begIndex As Integer, ByVal endIndex As Integer) As Boolean

        'loops through string characters between two indexes and looks for a space
        Dim i As Integer = begIndex
        ' Returns True when every character from begIndex to endIndex is a space, including an
        ' empty range. Indexes past the end are ignored.
        While i <= endIndex And i <= str.Length - 1
            If Not str(i) = " " Then
                Return False
            End If
            i = i + 1
        End While

        Return True

    End Function

    Private Function betterMeasureString(ByVal str As String, ByVal font As Font) As SizeF
        ' This measures the same transformed string that betterDrawString draws, so widths match
        ' what appears. A string of plain spaces therefore measures as an empty string.
        str = changeCharacters(str)

        ' A private 1x1 bitmap lets measuring work before the module-level g is set.
        Using measureBitmap As New Bitmap(1, 1)
            Using measuregraphics As Graphics = Graphics.FromImage(measureBitmap)
                Using format As StringFormat = StringFormat.GenericTypographic()
                    ' The typographic format drops the default padding. Trailing spaces must be
                    ' counted because padded operators end in a space.
                    format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                    Return measuregraphics.MeasureString(str, font, New Point(0, 0), format)
                End Using
            End Using
        End Using
    End Function

    Private Sub betterDrawString(ByVal equation As String, ByVal mathFont As Font, ByVal drawingPoint As PointF)
        'has specific conditions under which equation will appear differently from how the user puts them in using certain fonts

        Select Case equation
            ' "۶" is never drawn as text. It shows as a rectangle inset 10% on each side of its
            ' measured box, and only while flash is True.
            Case "۶"
                If flash Then g.DrawRectangle(currPen, New Rectangle(CInt(drawingPoint.X + betterMeasureString("۶", mathFont).Width * 0.1), CInt(drawingPoint.Y + betterMeasureString("۶", mathFont).Height * 0.1), CInt(betterMeasureString("۶", mathFont).Width * 0.8), CInt(betterMeasureString("۶", mathFont).Height * 0.8)))
            Case Else
                Using format As StringFormat = StringFormat.GenericTypographic()
                    equation = changeCharacters(equation)

                    Select Case equation
                        Case "f"
                            ' A lone "f" is drawn in a different font at the same size.
                            g.DrawString(equation, New Font("Gabriola", mathFont.Size, mathFont.Unit), currPen.Brush, drawingPoint, format)
                        Case Else
                            g.DrawString(equation, mathFont, currPen.Brush, drawingPoint, format)
                    End Select
                End Using
        End Select
    End Sub

    Private Function changeCharacters(ByVal equation As String) As String

        ' Plain spaces are removed before the Ͽ marks become spaces, so only Ͽ padding survives as
        ' visible space. Operators get that padding on both sides: "a+b" comes out as "a + b".
        equation = equation.Replace(" ", "")
        equation = equation.Replace("+", "Ͽ+Ͽ")
        equation = equation.Replace("-", "Ͽ−Ͽ")
        ' This runs after "-" has already become the padded minus sign, so the symbol it produces
        ' stays an unpadded hyphen.
        equation = equation.Replace("҉", "-")
        equation = equation.Replace("*", "Ͽ×Ͽ")
        equation = equation.Replace("=", "Ͽ=Ͽ")

        equation = equation.Replace("Ͽ", " ")
        equation = equation.Replace("ꉟ", "")

        Return equation
    End Function

    'find the next character that isn't a space and return that character
    Private Function nextCharIgnoringSpaces(ByVal str As String, ByVal startIndex As Integer) As String
        ' Returns "" when startIndex is the last index or past the end.
        If startIndex = str.Length - 1 Then Return ""
        For i As Integer = startIndex To str.Length - 1
            If Not str(i) = " " Then Return str(i)
        Next
        Return ""
    End Function

    'checks to see if the index is withing brackets
    Private Function isInBraces(ByVal str As String, ByVal index As Integer) As Boolean
        ' An index outside the string counts as inside brackets.
        If index >= str.Length Or index < 0 Then
            Return True
        End If
        Dim openBrackets As Integer = 0
        Dim closeBrackets As Integer = 0
        For i As Integer = 0 To str.Length - 1
            If str(i) = "{" Or str(i) = "[" Then
                openBrackets = openBrackets + 1
            ElseIf str(i) = "}" Or str(i) = "[" Then
                closeBrackets = closeBrackets + 1
            End If
            If i = index And openBrackets = closeBrackets Then
                Return False
            End If
            If i = index And openBrackets = closeBrackets Then
                Return True
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The size-1 font only satisfies the constructor; this path does no measuring.
    ''' </summary>
    Private Function symToString(ByVal str As String) As String
        Dim _token As New token("text", str, New Font("Times new Roman", 1))
        parseSpecialCharacters(_token, False, True)
        Return _token.value
    End Function

    'takes something like "{cba}" and returns "cba" also, it can return things like "cba bab & ccc", which represents everything between "{" and "}". startIndex is number of characters over you want to search.. For intance, if you send the function a string of "{cba} {hello}" starting at startIndex = index of the the second "{" and you specify openChar = "{" then you'll get back "cba"
    Private Function parseParenthesis(ByVal str As String, ByVal startIndex As Integer, ByVal openChar As String, ByVal closeChar As String) As String
        ' Only the part from startIndex on is searched. The result is the contents between the
        ' first opening character and its matching close, or "" if a close comes before any
        ' opening. Unclosed input returns everything after the opening. Examples: "{a{b}}c" gives
        ' "a{b}" and "{ab" gives "ab".
        ' A start past the end searches nothing.
        str = str.Substring(Math.Min(startIndex, str.Length))
        Dim begLoc As Integer

        'keeps track of the loop sequence - if you encounter a "{" count goes up one. "}" decreases the count
        Dim count As Integer = 0

        For i As Integer = 0 To str.Length - 1

            'if count is zero and str(i) is a "{" then record the location
            If str(i) = openChar And count = 0 Then
                begLoc = i + 1
            End If
            If str(i) = openChar Then
                count = count + 1
            End If
            If str(i) = closeChar Then
                count = count - 1
            End If

            'once count returns to zero, end the loop - this is the end of the expression
            If count = 0 And ((i = str.Length - 1) Or str(i) = closeChar) Then
                Return str.Substring(begLoc, i - begLoc)
            ElseIf count < 0 Then
                '"}" bracket encountered before a "{" bracket, meaning there is no "text" in the curly bracket
                Return ""
            End If
        Next

        'myeah, i can't even begin to describe what this is doing. Not like it matters, as long as its working and no one cares to know how.
        Return str.Substring(begLoc)
    End Function

    ''' <summary>
    ''' Removes bracketed groups together with their contents, so "\fract{a}{b}" becomes "\fract". A
    ''' group still open at the end cuts the string at its opening bracket.
    ''' </summary>
    Private Function removeBrackets(ByVal str As String) As String
        Dim index As Integer = -1
        Dim tempBegin As Integer
        Dim beginBracketCount As Integer = 0
        Dim endBracketCount As Integer = 0
        tempBegin = -1
        Dim tempEnd As Integer = -1
        While index < str.Length - 1
            index = index + 1
            If str(index) = "{" Or str(index) = "[" Then
                beginBracketCount = beginBracketCount + 1
                If tempBegin = -1 Then tempBegin = index
            ElseIf str(index) = "}" Or str(index) = "]" Then
                endBracketCount = endBracketCount + 1
                tempEnd = index
            End If
            If beginBracketCount = endBracketCount And Not beginBracketCount * endBracketCount = 0 Then
                ' index moves back by the number of removed characters, so scanning resumes right
                ' after the removed group.
                index = index - (str.Length - str.Remove(tempBegin, tempEnd - tempBegin + 1).Length)
                str = str.Remove(tempBegin, tempEnd - tempBegin + 1)
                beginBracketCount = 0
                endBracketCount = 0
                tempBegin = -1
                tempEnd = -1
            ElseIf Not beginBracketCount = 0 And index = str.Length - 1 Then
                str = str.Substring(0, tempBegin)
            End If
        End While
        Return str
    End Function

    'returns all commands ("\ab", "\frac", "\limits", etc.), though first space is removed
    Private Function listAllCommands() As String()

        ' Lists each working type followed by a space and its example, then every names or
        ' operators suggestion that starts with a letter. Repeated rows are dropped.
        Dim _list As New List(Of String)

        '"value" token used to get the command and when you
        Dim value As New token("text", "", New Font("Times New Roman", 1))

        'used to go through the list when removing repeated elements
        Dim indexOfE As Integer

        For i As Integer = 0 To workingTypes.Length - 1

            _list.Add(workingTypes(i))
            value.type = workingTypes(i)
            value.assignExample()
            _list(_list.Count - 1) += " " + value.example

        Next

        Dim x As String

        value.type = "text"

        ' Search mode runs once per letter and collects every entry whose command starts with that
        ' letter. x joins one row's bold part, the rest of the name and the Ͽ-prefixed symbol.
        Dim _chars() As Char = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".ToCharArray()

        For Each character As Char In _chars
            value.value = character
            value.subTokens = New List(Of token)
            parseSpecialCharacters(value, True)

            For j As Integer = 0 To value.subTokens.Count - 1
                x = ""
                For k As Integer = 0 To value.subTokens(j).subTokens.Count - 1
                    x += value.subTokens(j).subTokens(k).value
                Next
                _list.Add(x)
            Next
        Next

        indexOfE = -1
        While indexOfE < _list.Count - 1
            indexOfE = indexOfE + 1

            If _list.LastIndexOf(_list(indexOfE)) > _list.IndexOf(_list(indexOfE)) Then
                indexOfE = indexOfE - 1
                _list.RemoveAt(_list.IndexOf(_list(indexOfE)))
            End If
        End While

        '_list only has one member of every repeated element

        Return _list.ToArray()
    End Function

    'makes a list of every command the editor "wants to give you"
    Public Function allPossibleCommands(ByVal textBoxText As String) As List(Of String)
        ' Returns nothing unless the text has a "\" and the part after the last one holds no
        ' delimiter. Otherwise it returns every command whose start matches that part. Spaces and
        ' bracketed groups are removed first, so "\fract{a}{b" is reduced to "\fract".
        Dim _list As New List(Of String)

        'puts all chacters that are not to be seen in a word in characters
        Dim characters As String = "+-*/^_()=\ "

        'loop counters
        Dim i As Integer
        Dim j As Integer

        textBoxText = textBoxText.Replace(" ", "")

        'take out everything between brackets
        textBoxText = removeBrackets(textBoxText)

        'if you are un-complete with equaitons then return the full list of curly braces
        If textBoxText.IndexOf("\") = -1 Then
            Return _list
        End If

        textBoxText = textBoxText.Substring(textBoxText.LastIndexOf("\") + 1)

        'make sure there are no special characters
        For i = 0 To textBoxText.Length - 1
            For j = 0 To characters.Length - 1
                If textBoxText(i) = characters(j) Then
                    Return _list
                End If
            Next
        Next

        _list.AddRange(listAllCommands())

        'remove all equation that don't match
        i = -1
        While i < _list.Count - 1
            i = i + 1
            j = -1
            ' Only the shorter of the two lengths is compared, so an entry shorter than the typed
            ' text is kept when it is a prefix of it.
            While j < textBoxText.Length - 1 And j < _list(i).Length - 1
                j = j + 1
                If Not _list(i)(j) = textBoxText(j) Then
                    _list.RemoveAt(i)
                    i = i - 1
                    Exit While
                End If
            End While
        End While

        ' Converted for display, so Ͽ shows as a space and plain spaces vanish.
        For i = 0 To _list.Count - 1
            _list(i) = changeCharacters(_list(i))
        Next

        Return _list

    End Function

    Private Function trimSpaces(ByVal str As String) As String
        Dim index As Integer = -1
        Dim index1 As Integer = -1
        Dim special As String = "+-*/^_()=\"
        Dim compare As String = str.Replace(" ", "")
        While index < str.Length - 1 And index1 < compare.Length - 1
            index = index + 1
            index1 = index1 + 1
            If str(index) = " " Then
                If compare(index1) = "{" Or compare(index1) = "[" Then
                    str = str.Remove(index, 1)
                    index1 = index1 - 1
                    index = index - 1
                End If
            End If
        End While

        Return str
    End Function


    'used to add a token to the help panel
    Public Function getLatestHelpToken(ByVal equation As String) As token
        ' helpToken must already be set, since its font is read before parsing. parse replaces
        ' helpToken only when its last child is an unrecognised command; otherwise the previous
        ' one is returned.
        parse(equation, New Font(helpToken.font.FontFamily, helpToken.font.Size, helpToken.font.Unit))
        Return helpToken
    End Function

    'used in the userItrf module to draw shitttry
    Public Function drawToken(ByVal currToken As token, ByVal currSize As Integer, ByVal passPen As Pen) As Bitmap
        currPen = passPen

        'set the drawing font size so drawn string won't be crappy
        currToken.font = New Font(currToken.font.FontFamily, 100, currToken.font.Style, GraphicsUnit.Pixel)
        ' Measuring first at a fixed 100 px gives a width to scale from. The second font size is
        ' chosen so the laid-out width equals currSize: 400 wide at 100 px with currSize 200 gives
        ' 100 * 200 / 400 = 50 px. A token that measures zero wide keeps the 100 px font.
        currToken.measureToken()

        'sets the token at the proper font size
        If currToken.size.Width > 0 Then currToken.font = New Font(currToken.font.FontFamily, currToken.font.Size * currSize / currToken.size.Width, currToken.font.Style, GraphicsUnit.Pixel)

        'sets the size of the static image so you can call the drawString function
        currToken.Layout()

        'draws the token
        Dim drawnImage As New Bitmap(currSize, Math.Max(1, CInt(currToken.size.Height)))
        ' All draw calls write through the module-level g, which is disposed once the token is drawn.
        g = Graphics.FromImage(drawnImage)
        currToken.draw(New PointF(0, 0))
        g.Dispose()

        Return drawnImage

    End Function

    ''' <summary>
    ''' Parses latex, lays it out and draws it with pen as large as fits in size; the bitmap is as big
    ''' as the equation, so one side may come back smaller than size. boldFace starts the bold toggle
    ''' and flash shows the cursor.
    ''' </summary>
    Public Function EqToImage(ByVal latex As String, ByVal size As Size, ByVal pen As Pen, ByVal fontName As String, ByVal boldFace As Boolean, ByVal flash As Boolean) As Bitmap
        currPen = pen
        equationDraw.flash = flash

        Dim root As token = parse(latex, New Font(fontName, 100, GraphicsUnit.Pixel))

        'measure at 100 px, then scale the font so the equation fits both ways
        bold = boldFace
        root.setFontSizeForAllChildren(root.font)
        root.measureToken()
        Dim scale As Single = Math.Min(size.Width / root.size.Width, size.Height / root.size.Height)
        ' An equation that measures zero wide keeps the 100 px font.
        If root.size.Width > 0 Then root.font = New Font(root.font.FontFamily, root.font.Size * scale, GraphicsUnit.Pixel)

        bold = boldFace
        root.Layout()

        finalImage = New Bitmap(Math.Max(1, CInt(Math.Ceiling(root.size.Width))), Math.Max(1, CInt(Math.Ceiling(root.size.Height))))
        g = Graphics.FromImage(finalImage)
        g.SmoothingMode = SmoothingMode.AntiAlias
        bold = boldFace
        root.draw(New PointF(0, 0))
        g.Dispose()

        Return finalImage
    End Function

    ''' <summary>
    ''' Both arrays are read as "command symbol" entries split at the first space; parsing and
    ''' suggestions read them, so they must be set first.
    ''' </summary>
    Public names() As String = {
        "emptyset ∅", "prod ∏", "sum ∑", "surd √", "infty ∞", "angle ∠", "int ∫", "therefore ∴",
        "Alpha Α", "Beta Β", "Gamma Γ", "Delta Δ", "Epsilon Ε", "Zeta Ζ", "Eta Η", "Theta Θ",
        "Iota Ι", "Kappa Κ", "Lambda Λ", "Mu Μ", "Nu Ν", "Xi Ξ", "Omicron Ο", "Pi Π", "Rho Ρ",
        "Sigma Σ", "Tau Τ", "Upsilon Υ", "Phi Φ", "Chi Χ", "Psi Ψ", "Omega Ω",
        "alpha α", "beta β", "gamma γ", "delta δ", "epsilon ε", "zeta ζ", "eta η", "theta θ",
        "iota ι", "kappa κ", "lambda λ", "mu μ", "nu ν", "xi ξ", "omicron ο", "pi π", "rho ρ",
        "varsigma ς", "sigma σ", "tau τ", "upsilon υ", "phi φ", "chi χ", "psi ψ", "omega ω"
    }
    Public operators() As String = {
        "propto ∝", "wedge ∧", "vee ∨", "cup ∪", "sim ∼", "cong ≅", "approx ≈", "neq ≠", "equiv ≡",
        "leq ≤", "geq ≥", "perp ⊥", "cdot ⋅", "leftarrow ←", "uparrow ↑", "rightarrow →",
        "downarrow ↓", "leftrightarrow ↔"
    }

End Module
