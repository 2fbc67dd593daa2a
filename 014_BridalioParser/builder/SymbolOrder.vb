''' <summary>
''' Numbers the symbols the way GOLD's builder does: end and error first, then whitespace and the
''' comment symbols, then the terminals and then the nonterminals, each group sorted by name.
''' </summary>
''' <remarks>
''' Names compare like a word sort: hyphens count only to break a tie (fewer first), spaces come
''' before every other character, then punctuation in the order below, then digits, then letters
''' without regard to case. So '-' sorts first, '-=' right after '=', and '-&gt;' right after '&gt;'.
''' </remarks>
Friend Class SymbolOrder
    Implements IComparer(Of String)

    Private Const Punctuation As String = "!""#$%&'()*,./:;?@[\]^_`{|}~+<=>"

    Public Shared Sub Number(ByVal grammar As Grammar)
        Dim ordered As New List(Of GSymbol)
        ordered.Add(New GSymbol("EOF", SymbolKind.End))
        ordered.Add(New GSymbol("Error", SymbolKind.Error))
        For Each kind As SymbolKind In New SymbolKind() {SymbolKind.Whitespace, SymbolKind.CommentEnd, SymbolKind.CommentLine, SymbolKind.CommentStart}
            For Each s As GSymbol In grammar.Symbols
                If s.Kind = kind Then ordered.Add(s)
            Next
        Next
        Dim comparer As New SymbolOrder
        For Each kind As SymbolKind In New SymbolKind() {SymbolKind.Terminal, SymbolKind.Nonterminal}
            Dim group As New List(Of GSymbol)
            For Each s As GSymbol In grammar.Symbols
                If s.Kind = kind Then group.Add(s)
            Next
            group.Sort(Function(a, b) comparer.Compare(a.Name, b.Name))
            ordered.AddRange(group)
        Next

        grammar.Symbols.Clear()
        grammar.Symbols.AddRange(ordered)
        For i As Integer = 0 To ordered.Count - 1
            ordered(i).Index = i
        Next
    End Sub

    Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
        Dim kx As List(Of Integer) = Key(x)
        Dim ky As List(Of Integer) = Key(y)
        For i As Integer = 0 To Math.Min(kx.Count, ky.Count) - 1
            If kx(i) <> ky(i) Then Return kx(i).CompareTo(ky(i))
        Next
        If kx.Count <> ky.Count Then Return kx.Count.CompareTo(ky.Count)
        Dim hyphens As Integer = CountHyphens(x).CompareTo(CountHyphens(y))
        If hyphens <> 0 Then Return hyphens
        Return String.CompareOrdinal(x, y)
    End Function

    Private Shared Function Key(ByVal name As String) As List(Of Integer)
        Dim result As New List(Of Integer)
        For Each c As Char In name
            If c = "-"c Then
                Continue For
            ElseIf c = " "c Then
                result.Add(1)
            ElseIf Punctuation.IndexOf(c) >= 0 Then
                result.Add(10 + Punctuation.IndexOf(c))
            ElseIf Char.IsDigit(c) Then
                result.Add(100 + AscW(c) - AscW("0"c))
            ElseIf Char.IsLetter(c) Then
                result.Add(200 + AscW(Char.ToUpperInvariant(c)))
            Else
                result.Add(1000 + AscW(c))
            End If
        Next
        Return result
    End Function

    Private Shared Function CountHyphens(ByVal name As String) As Integer
        Dim n As Integer = 0
        For Each c As Char In name
            If c = "-"c Then n += 1
        Next
        Return n
    End Function

End Class
