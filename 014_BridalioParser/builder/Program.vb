Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Bridalio.GrammarBuilder grammar.grm table.cgt [--rules RuleConstants.vb] [--symbols SymbolConstants.vb]
''' </summary>
''' <remarks>
''' With --rules and --symbols the table's numbering is checked against the enums of the part
''' that reads it: each constant's name is made from the grammar the way the GOLD templates name
''' them (Symbol_ plus the symbol name, Rule_ plus the head and the rule's terminals, with
''' punctuation spelled out and a number appended to repeated names) and must carry the same
''' number. The table file is only written when everything matches and no rule conflicts.
''' </remarks>
Friend Module Program

    Public Function Main(ByVal args As String()) As Integer
        Try
            If args.Length < 2 Then
                Console.Error.WriteLine("usage: Bridalio.GrammarBuilder grammar.grm table.cgt [--rules RuleConstants.vb] [--symbols SymbolConstants.vb]")
                Return 2
            End If
            Dim rulesFile As String = Nothing
            Dim symbolsFile As String = Nothing
            For i As Integer = 2 To args.Length - 2 Step 2
                If args(i) = "--rules" Then rulesFile = args(i + 1)
                If args(i) = "--symbols" Then symbolsFile = args(i + 1)
            Next

            Dim grammar As Grammar = GrammarReader.Read(args(0))
            SymbolOrder.Number(grammar)
            Dim dfa As New DfaBuilder(grammar)
            Dim lalr As New LalrBuilder(grammar)

            For Each c As String In lalr.Conflicts
                Console.WriteLine("{0}: resolved conflict, {1}", Path.GetFileName(args(0)), c)
            Next
            Dim failed As Boolean = lalr.ReduceReduceConflicts > 0

            If symbolsFile IsNot Nothing Then
                failed = failed Or Not CheckConstants(symbolsFile, "Symbol_", SymbolConstantNames(grammar))
            End If
            If rulesFile IsNot Nothing Then
                failed = failed Or Not CheckConstants(rulesFile, "Rule_", RuleConstantNames(grammar))
            End If
            If failed Then
                Console.Error.WriteLine("{0}: table not written", args(0))
                Return 1
            End If

            Dim bytes As Byte() = CgtWriter.Write(grammar, dfa, lalr)
            ' An unchanged table keeps its content (readers of the file may run alongside) and
            ' only gets a new time, so the build sees it up to date.
            If Not File.Exists(args(1)) OrElse Not File.ReadAllBytes(args(1)).SequenceEqual(bytes) Then
                File.WriteAllBytes(args(1), bytes)
            Else
                File.SetLastWriteTimeUtc(args(1), DateTime.UtcNow)
            End If
            Console.WriteLine("{0}: {1} symbols, {2} rules, {3} DFA states, {4} LALR states, {5} conflicts -> {6}",
                              Path.GetFileName(args(0)), grammar.Symbols.Count, grammar.Rules.Count, dfa.States.Count, lalr.States.Count, lalr.Conflicts.Count, args(1))
            Return 0
        Catch ex As GrammarException
            Console.Error.WriteLine("{0}: error: {1}", args(0), ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' A name in the GOLD template form: punctuation spelled out, spaces dropped, hyphens spelled
    ''' "Minus" or dropped, then the first letter upper case and the rest lower case.
    ''' </summary>
    Friend Function TemplateName(ByVal name As String, ByVal hyphenAsMinus As Boolean) As String
        Dim sb As New Text.StringBuilder
        For Each c As Char In name
            If Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                sb.Append(c)
            ElseIf c = "-"c Then
                If hyphenAsMinus Then sb.Append("Minus")
            ElseIf c <> " "c Then
                Dim index As Integer = "!#$%&()*+,./:;<=>?@[\]^{|}~'""".IndexOf(c)
                If index < 0 Then Throw New GrammarException("No template name for '" & c & "' in " & name)
                sb.Append({"Exclam", "Num", "Dollar", "Percent", "Amp", "Lparan", "Rparan", "Times", "Plus", "Comma", "Dot", "Div", "Colon", "Semi", "Lt", "Eq", "Gt", "Question", "At", "Lbracket", "Backslash", "Rbracket", "Caret", "Lbrace", "Pipe", "Rbrace", "Tilde", "Apost", "Quote"}(index))
            End If
        Next
        Dim s As String = sb.ToString()
        If s.Length = 0 Then Return s
        Return Char.ToUpperInvariant(s(0)) & s.Substring(1).ToLowerInvariant()
    End Function

    Private Function SymbolConstantNames(ByVal grammar As Grammar) As Dictionary(Of String, Integer)
        Dim names As New Dictionary(Of String, Integer)
        For Each s As GSymbol In grammar.Symbols
            AddNumbered(names, "Symbol_" & TemplateName(s.Name, True), s.Index)
        Next
        Return names
    End Function

    Private Function RuleConstantNames(ByVal grammar As Grammar) As Dictionary(Of String, Integer)
        Dim names As New Dictionary(Of String, Integer)
        For Each r As GRule In grammar.Rules
            Dim name As String = "Rule_" & TemplateName(r.Head.Name, False)
            For Each s As GSymbol In r.Rhs
                If s.IsTerminal Then name &= "_" & TemplateName(s.Name, True)
            Next
            AddNumbered(names, name, r.Index)
        Next
        Return names
    End Function

    Private Sub AddNumbered(ByVal names As Dictionary(Of String, Integer), ByVal name As String, ByVal value As Integer)
        Dim candidate As String = name
        Dim n As Integer = 2
        While names.ContainsKey(candidate)
            candidate = name & n
            n += 1
        End While
        names(candidate) = value
    End Sub

    Private Function CheckConstants(ByVal file As String, ByVal prefix As String, ByVal actual As Dictionary(Of String, Integer)) As Boolean
        Dim expected As New Dictionary(Of String, Integer)
        For Each m As Match In Regex.Matches(IO.File.ReadAllText(file), "^\s*(" & prefix & "\w+)\s*=\s*(\d+)", RegexOptions.Multiline)
            expected(m.Groups(1).Value) = Integer.Parse(m.Groups(2).Value)
        Next
        Dim ok As Boolean = True
        For Each kv As KeyValuePair(Of String, Integer) In expected
            Dim value As Integer
            If Not actual.TryGetValue(kv.Key, value) Then
                Console.Error.WriteLine("{0}: error: {1} = {2} has no counterpart in the grammar", Path.GetFileName(file), kv.Key, kv.Value)
                ok = False
            ElseIf value <> kv.Value Then
                Console.Error.WriteLine("{0}: error: {1} is {2}, the grammar gives {3}", Path.GetFileName(file), kv.Key, kv.Value, value)
                ok = False
            End If
        Next
        For Each kv As KeyValuePair(Of String, Integer) In actual
            If Not expected.ContainsKey(kv.Key) Then
                Console.Error.WriteLine("{0}: error: the grammar's {1} = {2} is not in the file", Path.GetFileName(file), kv.Key, kv.Value)
                ok = False
            End If
        Next
        Return ok
    End Function

End Module
