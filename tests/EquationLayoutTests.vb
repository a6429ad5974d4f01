Imports System.Reflection

Public Class EquationLayoutTests
    Private Shared Function Parse(ByVal str As String) As Object
        Dim font As New Font(FontFamily.GenericSerif, 100, GraphicsUnit.Pixel)
        Return GetType(equationDraw).GetMethod("parse", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, New Object() {str, font})
    End Function

    Private Shared Function Laid(ByVal str As String) As Object
        Dim root = Parse(str)
        root.Layout()
        Return root
    End Function

    <Fact>
    Sub ParsingSplitsScriptsCommandsAndSymbols()
        Dim root = Parse("x^2+\alpha")
        Dim parts = CType(root.subTokens, IEnumerable).Cast(Of Object)().Select(Function(t) t.type & ":" & t.value).ToArray()
        Assert.Equal({"text:x", "power:2", "text:+", "text:α"}, parts)
        Assert.Equal("2", root.subTokens(1).subTokens(0).subTokens(0).value)
        ' Relation signs get a space either side, written once, whether typed or named.
        Assert.Equal("aϿ≤Ͽb", Parse("a≤b").subTokens(0).value)
        Assert.Equal("Ͽ≤Ͽ", Parse("\leq").subTokens(0).value)
        ' A relation sign inside a command's part leaves the command whole.
        Assert.Equal("fract", Parse("\fract{a≤b}{c}").subTokens(0).type)
        ' Commands as they stand while typed by hand still draw.
        For Each typed In {"a\left(b\right)c", "\limits", "\limits{x}", "x\bar", "\hat"}
            equationDraw.EqToImage(typed, New Size(300, 100), Pens.Black, "Times New Roman", False, True).Dispose()
        Next
        ' Every symbol of the symbol dialog's list has a command.
        Dim known = String.Concat(equationDraw.names.Concat(equationDraw.operators).Select(Function(n) n.Substring(n.IndexOf(" ") + 1)))
        For Each c In "∅∏∑√∝∞∠∧∨∪∫∴∼≅≈≠≡≤≥⊥⋅ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩαβγδεζηθικλμνξοπρςστυφχψω←↑→↓↔"
            Assert.True(known.Contains(c), c)
        Next
    End Sub

    <Fact>
    Sub LayoutStacksFractionsScriptsAndLimits()
        Dim fract = Laid("\fract{a}{bb}").subTokens(0)
        Dim num = fract.subTokens(0), den = fract.subTokens(1)
        Assert.Equal(0.0F, num.location.Y)
        Assert.Equal(num.size.Height + fract.font.Size / 15, den.location.Y, 2)
        Assert.Equal((fract.size.Width - num.size.Width) / 2, num.location.X, 2)
        Assert.True(num.size.Width < den.size.Width)

        ' A power sits on the line's center, right of its base; a subscript hangs from it.
        Dim root = Laid("x^2y_3")
        Dim x = root.subTokens(0), pow = root.subTokens(1), y = root.subTokens(2), subs = root.subTokens(3)
        Assert.Equal(x.size.Width, pow.location.X, 2)
        Assert.Equal(root.vCenter, pow.location.Y + pow.size.Height, 2)
        Assert.Equal(root.vCenter, subs.location.Y, 2)
        Assert.True(pow.size.Height < x.size.Height)

        ' Top and bottom exponents stack above and below the base; side exponents sit right of it.
        Dim limits = Laid("\limits{t}{3}{4}").subTokens(0)
        Dim base = limits.subTokens(0), upper = limits.subTokens(1), lower = limits.subTokens(2)
        Assert.Equal(0.0F, upper.location.Y)
        Assert.Equal(upper.size.Height, base.location.Y, 2)
        Assert.Equal(upper.size.Height + base.size.Height, lower.location.Y, 2)
        Dim side = Laid("\nolimits{s}{1}{2}").subTokens(0)
        Assert.Equal(side.subTokens(0).size.Width, side.subTokens(1).location.X, 2)
        Assert.Equal(side.subTokens(0).size.Width, side.subTokens(2).location.X, 2)
        Assert.Equal(side.size.Height, side.subTokens(2).location.Y + side.subTokens(2).size.Height, 2)
    End Sub

    <Fact>
    Sub ImagesFitTheSizeAndShowTheCursorOnlyWhileItFlashes()
        Dim size As New Size(300, 100)
        Using shown = equationDraw.EqToImage("x^2۶", size, Pens.Black, "Times New Roman", False, True),
              hidden = equationDraw.EqToImage("x^2۶", size, Pens.Black, "Times New Roman", False, False)
            Assert.InRange(shown.Width, 1, size.Width + 1)
            Assert.InRange(shown.Height, 1, size.Height + 1)
            Assert.True(shown.Width >= size.Width - 1 OrElse shown.Height >= size.Height - 1)
            Assert.True(Ink(hidden, New Rectangle(Point.Empty, hidden.Size)) > 0)
            Assert.True(Ink(shown, New Rectangle(Point.Empty, shown.Size)) > Ink(hidden, New Rectangle(Point.Empty, hidden.Size)))
        End Using
    End Sub
End Class
