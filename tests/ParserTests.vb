''' <summary>
''' Calls ParserMdl.Valuta directly, without a window, and compares exact strings: precedence (1+2*3
''' gives 7, 2*3^2 gives 18), left-to-right minus and divide (10-4-3 gives 3, 8/2/2 gives 2),
''' parentheses, base-10 log and ln, and empty input giving empty output. It also checks nested rep
''' building a 2 by 3 list of 1d1 rolls, seq(8) as a permutation of 1 to 8 with each first place
''' about equally likely, and ? returning HelpOperatori.
''' </summary>
Public Class ParserTests
    <Theory>
    <InlineData("1+2*3", "7")>
    <InlineData("2*3^2", "18")>
    <InlineData("-3+5", "2")>
    <InlineData("10-4-3", "3")>
    <InlineData("8/2/2", "2")>
    <InlineData("1d1-2-1", "-2")>
    <InlineData("(1+2)*(3+4)", "21")>
    <InlineData("(1+2)*3", "9")>
    <InlineData("2*(3+4)", "14")>
    <InlineData("((2+3))", "5")>
    <InlineData("log(100)", "2")>
    <InlineData("2*log(1000)", "6")>
    <InlineData("ln(1)", "0")>
    <InlineData("", "")>
    Public Sub Operatori_precedenza_e_parentesi(ByVal Espressione As String, ByVal Atteso As String)
        Assert.Equal(Atteso, ParserMdl.Valuta(Espressione))
    End Sub

    <Fact>
    Public Sub Rep_ripete_il_lato_destro_senza_valutarlo_prima()
        Assert.Equal("[[1, 1, 1], [1, 1, 1]]", ParserMdl.Valuta("2 rep 3 rep 1d1"))
    End Sub

    <Fact>
    Public Sub Seq_da_una_permutazione()
        Dim Numeri As Integer() = ParserMdl.Valuta("seq(8)").Trim("["c, "]"c).Split(","c).Select(Function(N) CInt(N)).ToArray()
        Assert.Equal(Enumerable.Range(1, 8), Numeri.OrderBy(Function(N) N))
        'ogni posto ugualmente probabile: 1 viene primo un terzo delle volte in seq(3)
        Assert.InRange(Enumerable.Range(1, 3000).Count(Function(I) ParserMdl.Valuta("seq(3)").StartsWith("[1,")), 850, 1150)
    End Sub

    <Fact>
    Public Sub Punto_di_domanda_da_la_guida()
        Assert.Equal(ParserMdl.HelpOperatori(), ParserMdl.Valuta("?"))
    End Sub
End Class
