''' <summary>
''' The caller reads charsToInsert after the dialog closes with OK.
''' </summary>
Public Class formSymbol
    Public charSize As Integer = 24 ' size of displayed 'character' - not necessarily a character...
    Dim symbolList As String = "∅∏∑√∝∞∠∧∨∪∫∴∼≅≈≠≡≤≥⊥⋅ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩαβγδεζηθικλμνξοπρςστυφχψω←↑→↓↔"
    Public symbolFont As Font = New Font(Control.DefaultFont.FontFamily, 18, FontStyle.Regular, GraphicsUnit.Pixel)
    Public useDefaultList As Boolean = True
    Public customSymbolList As String = ""
    Public charsToInsert As String = ""

    Private Sub panelMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelMain.MouseMove

    End Sub

    Private Sub panelMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelMain.MouseUp
        Dim charIndex As Integer

        ' Columns per row come from panelMain.Width \ charSize. For example, width 260 and
        ' charSize 24 give 10 columns, so a click at (50, 30) is row 1, column 2, index 12.
        charIndex = coordsToIndex(e.X, e.Y)

        If charIndex > -1 Then
            ' Each click adds to the characters picked earlier.
            charsToInsert &= If(useDefaultList, symbolList(charIndex), customSymbolList(charIndex))
            txtMain.Text = charsToInsert
            panelMain.Focus()
        End If
    End Sub

    Private Sub panelMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelMain.Paint
        Dim y As Integer = 0
        Dim x As Integer = 0
        Dim c As Char

        ' Paint and coordsToIndex must pick the same list from useDefaultList, or clicks map to
        ' the wrong symbols.
        Dim targetString As String = If(useDefaultList, symbolList, customSymbolList)
        For index As Integer = 0 To targetString.Length - 1
            c = targetString(index)

            ' draw char from list at next location
            e.Graphics.DrawString(c, symbolFont, Brushes.Black, x * charSize, y * charSize)

            ' increment x index (char position in row)
            x += 1

            ' check if char position in row is more than the width of the panel (ie. needs to go on next row)
            If (x + 1) * charSize > panelMain.Width Then
                ' Wraps when another cell would pass the panel's width, giving the same column
                ' count that coordsToIndex uses.
                x = 0
                y += 1
            End If
        Next
    End Sub

    Private Sub panelMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelMain.Resize
        ' Repaints so the symbols wrap again at the new width.
        panelMain.Refresh()
    End Sub

    Private Sub txtMain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMain.TextChanged
        ' Typed edits keep charsToInsert matching the box.
        charsToInsert = txtMain.Text
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub formSymbol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Clearing the box also empties charsToInsert through TextChanged.
    ''' </summary>
    Private Sub formSymbol_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' clear the text box containing previously selected characters
        txtMain.Clear()
    End Sub

    Private Function coordsToIndex(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim rowIndex As Integer = y \ charSize
        Dim columnIndex As Integer = x \ charSize
        ' The strip right of the last whole column holds no symbol.
        If columnIndex >= panelMain.Width \ charSize Then Return -1
        Dim index As Integer = rowIndex * (panelMain.Width \ charSize) + columnIndex

        ' Returns -1 past the end of the list, so clicks on empty cells add nothing.
        Return If(index < (If(useDefaultList, symbolList, customSymbolList)).Length, index, -1)
    End Function
End Class
