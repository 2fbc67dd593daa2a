Imports System.Text

''' <summary>
''' Reads a grammar source file written in the GOLD grammar notation:
''' <code>
''' ! line comment, !* block comment *!
''' "Name" = 'value'                      parameters ("Case Sensitive", "Start Symbol", ...)
''' {Set} = {Other Set} + [abc] - #13     character sets, also #65..#90 ranges
''' Terminal = {Letter}{Alphanumeric}*    terminals defined by a pattern
''' &lt;Rule&gt; ::= &lt;A&gt; 'literal' Terminal | ...   rules, numbered in the order written
''' </code>
''' A definition starts in the first column; a line starting with white space or '|' continues
''' it. "Virtual Terminals" lists terminals that have no pattern (made by the caller's own
''' tokenizer). A literal in a rule ('MOV', or a bare name that no definition gives a pattern)
''' is a terminal named by its text.
''' </summary>
Friend Class GrammarReader

    Private ReadOnly _grammar As New Grammar

    Public Shared Function Read(ByVal path As String) As Grammar
        Dim reader As New GrammarReader
        reader.Parse(IO.File.ReadAllText(path))
        Return reader._grammar
    End Function

    Private Sub Parse(ByVal text As String)
        DefineStandardSets()
        For Each definition As String In SplitDefinitions(StripComments(text))
            ParseDefinition(Tokenize(definition))
        Next

        For Each s As GSymbol In _grammar.Symbols
            ' A terminal written in a rule without quotes and not defined is a literal, as in GOLD.
            If s.IsTerminal AndAlso s.Pattern Is Nothing AndAlso Not s.IsVirtual Then
                s.IsLiteral = True
                s.Pattern = RegexNode.Literal(s.Name)
            End If
        Next

        Dim startName As String = Nothing
        If Not _grammar.Parameters.TryGetValue("Start Symbol", startName) Then
            Throw New GrammarException("""Start Symbol"" is not set")
        End If
        _grammar.StartSymbol = _grammar.FindSymbol(startName.Trim("<"c, ">"c), SymbolKind.Nonterminal)
        If _grammar.StartSymbol Is Nothing Then
            Throw New GrammarException("Start symbol " & startName & " has no rules")
        End If
    End Sub

    Private Sub DefineStandardSets()
        Dim letter As CharClass = CharClass.FromRange(AscW("A"c), AscW("Z"c)).Union(CharClass.FromRange(AscW("a"c), AscW("z"c)))
        Dim digit As CharClass = CharClass.FromRange(AscW("0"c), AscW("9"c))
        _grammar.Sets("Letter") = letter
        _grammar.Sets("Digit") = digit
        _grammar.Sets("Alphanumeric") = letter.Union(digit)
        _grammar.Sets("Hex Digit") = digit.Union(CharClass.FromString("abcdefABCDEF"))
        _grammar.Sets("Oct Digit") = CharClass.FromRange(AscW("0"c), AscW("7"c))
        _grammar.Sets("Printable") = CharClass.FromRange(32, 126).Union(CharClass.FromRange(160, 255))
        _grammar.Sets("Whitespace") = CharClass.FromString(ChrW(9) & ChrW(10) & ChrW(11) & ChrW(12) & ChrW(13) & ChrW(32) & ChrW(160))
        _grammar.Sets("HT") = CharClass.FromString(ChrW(9))
        _grammar.Sets("LF") = CharClass.FromString(ChrW(10))
        _grammar.Sets("VT") = CharClass.FromString(ChrW(11))
        _grammar.Sets("FF") = CharClass.FromString(ChrW(12))
        _grammar.Sets("CR") = CharClass.FromString(ChrW(13))
        _grammar.Sets("Space") = CharClass.FromString(ChrW(32))
        _grammar.Sets("NBSP") = CharClass.FromString(ChrW(160))
    End Sub

    ''' <summary>
    ''' Removes !* *! and ! comments, leaving quoted text alone.
    ''' </summary>
    Private Shared Function StripComments(ByVal text As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim quote As Char = Nothing
        While i < text.Length
            Dim c As Char = text(i)
            If quote <> Nothing Then
                sb.Append(c)
                If c = quote OrElse c = ControlChars.Lf Then quote = Nothing
                i += 1
            ElseIf c = "'"c OrElse c = """"c OrElse c = "["c Then
                quote = If(c = "["c, "]"c, c)
                sb.Append(c)
                i += 1
            ElseIf c = "!"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "*"c Then
                Dim closing As Integer = text.IndexOf("*!", i + 2, StringComparison.Ordinal)
                If closing < 0 Then closing = text.Length - 2
                For Each skipped As Char In text.Substring(i, closing + 2 - i)
                    If skipped = ControlChars.Lf Then sb.Append(skipped)
                Next
                i = closing + 2
            ElseIf c = "!"c Then
                While i < text.Length AndAlso text(i) <> ControlChars.Lf
                    i += 1
                End While
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    Private Shared Function SplitDefinitions(ByVal text As String) As List(Of String)
        Dim result As New List(Of String)
        Dim current As StringBuilder = Nothing
        For Each rawLine As String In text.Replace(ControlChars.Cr, "").Split(ControlChars.Lf)
            If rawLine.Trim().Length = 0 Then Continue For
            Dim continues As Boolean = Char.IsWhiteSpace(rawLine(0)) OrElse rawLine(0) = "|"c
            If continues AndAlso current IsNot Nothing Then
                current.Append(" "c).Append(rawLine)
            Else
                If current IsNot Nothing Then result.Add(current.ToString())
                current = New StringBuilder(rawLine)
            End If
        Next
        If current IsNot Nothing Then result.Add(current.ToString())
        Return result
    End Function

    ''' <summary>
    ''' Tokens of one definition: "param", 'literal', {set}, [chars], &lt;nonterminal&gt;, #code,
    ''' names, and the operators ::= = | ( ) * + ? - ..
    ''' </summary>
    Private Shared Function Tokenize(ByVal definition As String) As List(Of String)
        Dim tokens As New List(Of String)
        Dim i As Integer = 0
        While i < definition.Length
            Dim c As Char = definition(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "'"c Then
                ' '' inside a literal stands for one quote
                Dim j As Integer = i + 1
                Dim sb As New StringBuilder("'")
                While j < definition.Length
                    If definition(j) = "'"c Then
                        If j + 1 < definition.Length AndAlso definition(j + 1) = "'"c Then
                            sb.Append("'"c)
                            j += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    sb.Append(definition(j))
                    j += 1
                End While
                tokens.Add(sb.ToString() & "'")
                i = j + 1
            ElseIf c = """"c OrElse c = "{"c OrElse c = "["c OrElse c = "<"c Then
                Dim closing As Char = If(c = """"c, """"c, If(c = "{"c, "}"c, If(c = "["c, "]"c, ">"c)))
                Dim j As Integer = definition.IndexOf(closing, i + 1)
                If j < 0 Then Throw New GrammarException("Missing " & closing & " in: " & definition)
                tokens.Add(definition.Substring(i, j - i + 1))
                i = j + 1
            ElseIf definition.Substring(i).StartsWith("::=") Then
                tokens.Add("::=")
                i += 3
            ElseIf definition.Substring(i).StartsWith("..") Then
                tokens.Add("..")
                i += 2
            ElseIf "=|()*+?-".IndexOf(c) >= 0 Then
                tokens.Add(c.ToString())
                i += 1
            ElseIf c = "#"c OrElse c = "&"c Then
                Dim j As Integer = i + 1
                While j < definition.Length AndAlso Char.IsLetterOrDigit(definition(j))
                    j += 1
                End While
                tokens.Add(definition.Substring(i, j - i))
                i = j
            ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c Then
                Dim j As Integer = i
                While j < definition.Length AndAlso (Char.IsLetterOrDigit(definition(j)) OrElse definition(j) = "_"c OrElse (definition(j) = "."c AndAlso Not definition.Substring(j).StartsWith("..")))
                    j += 1
                End While
                tokens.Add(definition.Substring(i, j - i))
                i = j
            Else
                Throw New GrammarException("Unexpected '" & c & "' in: " & definition)
            End If
        End While
        Return tokens
    End Function

    Private Sub ParseDefinition(ByVal tokens As List(Of String))
        If tokens.Count = 0 Then Return
        Dim first As String = tokens(0)

        If first.StartsWith("""") Then
            ExpectAt(tokens, 1, "=")
            Dim value As New List(Of String)
            For i As Integer = 2 To tokens.Count - 1
                value.Add(Unquote(tokens(i)))
            Next
            _grammar.Parameters(first.Trim(""""c)) = String.Join(" ", value.ToArray())
            If first.Trim(""""c).Equals("Virtual Terminals", StringComparison.OrdinalIgnoreCase) Then
                For Each name As String In value
                    Dim s As GSymbol = _grammar.GetOrAddSymbol(name, SymbolKind.Terminal)
                    s.IsVirtual = True
                Next
            End If

        ElseIf first.StartsWith("{") Then
            ExpectAt(tokens, 1, "=")
            _grammar.Sets(first.Trim("{"c, "}"c)) = ParseSetExpression(tokens, 2)

        ElseIf first.StartsWith("<") Then
            ExpectAt(tokens, 1, "::=")
            Dim head As GSymbol = _grammar.GetOrAddSymbol(first.Trim("<"c, ">"c), SymbolKind.Nonterminal)
            Dim rule As New GRule(head)
            For i As Integer = 2 To tokens.Count - 1
                Dim t As String = tokens(i)
                If t = "|" Then
                    AddRule(rule)
                    rule = New GRule(head)
                ElseIf t.StartsWith("<") Then
                    rule.Rhs.Add(_grammar.GetOrAddSymbol(t.Trim("<"c, ">"c), SymbolKind.Nonterminal))
                ElseIf t.StartsWith("'") Then
                    Dim name As String = Unquote(t)
                    Dim s As GSymbol = _grammar.FindSymbol(name, SymbolKind.Terminal)
                    If s Is Nothing Then
                        s = _grammar.GetOrAddSymbol(name, SymbolKind.Terminal)
                        s.IsLiteral = True
                    End If
                    rule.Rhs.Add(s)
                Else
                    rule.Rhs.Add(_grammar.GetOrAddSymbol(t, SymbolKind.Terminal))
                End If
            Next
            AddRule(rule)

        Else
            ' Terminal name (possibly of several words) = pattern
            Dim eq As Integer = tokens.IndexOf("=")
            If eq < 1 Then Throw New GrammarException("Cannot read definition: " & String.Join(" ", tokens.ToArray()))
            Dim name As String = String.Join(" ", tokens.GetRange(0, eq).ToArray())
            Dim kind As SymbolKind = SymbolKind.Terminal
            Select Case name.ToLowerInvariant()
                Case "whitespace" : kind = SymbolKind.Whitespace
                Case "comment line" : kind = SymbolKind.CommentLine
                Case "comment start" : kind = SymbolKind.CommentStart
                Case "comment end" : kind = SymbolKind.CommentEnd
            End Select
            Dim s As GSymbol = _grammar.GetOrAddSymbol(name, kind)
            s.Kind = kind
            Dim position As Integer = eq + 1
            s.Pattern = ParseAlternation(tokens, position)
            If position <> tokens.Count Then Throw New GrammarException("Cannot read pattern of " & name)
        End If
    End Sub

    Private Sub AddRule(ByVal rule As GRule)
        rule.Index = _grammar.Rules.Count
        _grammar.Rules.Add(rule)
    End Sub

    Private Shared Sub ExpectAt(ByVal tokens As List(Of String), ByVal index As Integer, ByVal expected As String)
        If tokens.Count <= index OrElse tokens(index) <> expected Then
            Throw New GrammarException("Expected " & expected & " in: " & String.Join(" ", tokens.ToArray()))
        End If
    End Sub

    Private Shared Function Unquote(ByVal token As String) As String
        If token.Length >= 2 AndAlso token.StartsWith("'") AndAlso token.EndsWith("'") Then
            Return token.Substring(1, token.Length - 2)
        End If
        Return token
    End Function

    Private Function ParseSetExpression(ByVal tokens As List(Of String), ByVal position As Integer) As CharClass
        Dim result As CharClass = ParseSetOperand(tokens, position)
        While position < tokens.Count
            Dim op As String = tokens(position)
            position += 1
            Dim operand As CharClass = ParseSetOperand(tokens, position)
            If op = "+" Then
                result = result.Union(operand)
            ElseIf op = "-" Then
                result = result.Minus(operand)
            Else
                Throw New GrammarException("Expected + or - in set: " & String.Join(" ", tokens.ToArray()))
            End If
        End While
        Return result
    End Function

    Private Function ParseSetOperand(ByVal tokens As List(Of String), ByRef position As Integer) As CharClass
        Dim t As String = tokens(position)
        position += 1
        If t.StartsWith("{") Then
            Return LookupSet(t)
        ElseIf t.StartsWith("[") Then
            Return CharClass.FromString(t.Substring(1, t.Length - 2))
        ElseIf t.StartsWith("'") Then
            Return CharClass.FromString(Unquote(t))
        ElseIf t.StartsWith("#") OrElse t.StartsWith("&") Then
            Dim first As Integer = CharCode(t)
            If position < tokens.Count AndAlso tokens(position) = ".." Then
                Dim last As Integer = CharCode(tokens(position + 1))
                position += 2
                Return CharClass.FromRange(first, last)
            End If
            Return CharClass.FromRange(first, first)
        End If
        Throw New GrammarException("Unexpected " & t & " in set")
    End Function

    Private Shared Function CharCode(ByVal token As String) As Integer
        If token.StartsWith("&") Then
            Return Convert.ToInt32(token.Substring(1), 16)
        End If
        Return Integer.Parse(token.Substring(1))
    End Function

    Private Function LookupSet(ByVal token As String) As CharClass
        Dim name As String = token.Trim("{"c, "}"c)
        Dim c As CharClass = Nothing
        If Not _grammar.Sets.TryGetValue(name, c) Then
            Throw New GrammarException("Unknown set " & token)
        End If
        Return c
    End Function

    ' pattern := sequence ('|' sequence)*
    Private Function ParseAlternation(ByVal tokens As List(Of String), ByRef position As Integer) As RegexNode
        Dim node As RegexNode = ParseSequence(tokens, position)
        While position < tokens.Count AndAlso tokens(position) = "|"
            position += 1
            node = RegexNode.Alternation(node, ParseSequence(tokens, position))
        End While
        Return node
    End Function

    ' sequence := (atom ('*' | '+' | '?')*)*
    Private Function ParseSequence(ByVal tokens As List(Of String), ByRef position As Integer) As RegexNode
        Dim node As RegexNode = RegexNode.Empty()
        While position < tokens.Count AndAlso tokens(position) <> "|" AndAlso tokens(position) <> ")"
            Dim atom As RegexNode = ParseAtom(tokens, position)
            While position < tokens.Count AndAlso (tokens(position) = "*" OrElse tokens(position) = "+" OrElse tokens(position) = "?")
                atom = RegexNode.Repeat(atom, tokens(position)(0))
                position += 1
            End While
            node = RegexNode.Sequence(node, atom)
        End While
        Return node
    End Function

    Private Function ParseAtom(ByVal tokens As List(Of String), ByRef position As Integer) As RegexNode
        Dim t As String = tokens(position)
        position += 1
        If t = "(" Then
            Dim inner As RegexNode = ParseAlternation(tokens, position)
            If position >= tokens.Count OrElse tokens(position) <> ")" Then Throw New GrammarException("Missing ) in pattern")
            position += 1
            Return inner
        ElseIf t.StartsWith("'") Then
            Return RegexNode.Literal(Unquote(t))
        ElseIf t.StartsWith("{") Then
            Return RegexNode.Chars(LookupSet(t))
        ElseIf t.StartsWith("[") Then
            Return RegexNode.Chars(CharClass.FromString(t.Substring(1, t.Length - 2)))
        ElseIf t.StartsWith("#") OrElse t.StartsWith("&") Then
            Dim code As Integer = CharCode(t)
            Return RegexNode.Chars(CharClass.FromRange(code, code))
        ElseIf Char.IsLetterOrDigit(t(0)) OrElse t(0) = "_"c OrElse t(0) = "."c Then
            ' unquoted letters and digits stand for themselves
            Return RegexNode.Literal(t)
        End If
        Throw New GrammarException("Unexpected " & t & " in pattern")
    End Function

End Class

''' <summary>
''' A terminal's pattern as a tree.
''' </summary>
Friend Class RegexNode

    Public Enum NodeKind
        Empty
        Chars
        Sequence
        Alternation
        Star
        Plus
        [Optional]
    End Enum

    Public Kind As NodeKind
    Public CharSet As CharClass
    Public Left As RegexNode
    Public Right As RegexNode

    Public Shared Function Empty() As RegexNode
        Return New RegexNode With {.Kind = NodeKind.Empty}
    End Function

    Public Shared Function Chars(ByVal c As CharClass) As RegexNode
        Return New RegexNode With {.Kind = NodeKind.Chars, .CharSet = c}
    End Function

    Public Shared Function Literal(ByVal text As String) As RegexNode
        Dim node As RegexNode = Empty()
        For Each ch As Char In text
            node = Sequence(node, Chars(CharClass.FromString(ch.ToString())))
        Next
        Return node
    End Function

    Public Shared Function Sequence(ByVal a As RegexNode, ByVal b As RegexNode) As RegexNode
        If a.Kind = NodeKind.Empty Then Return b
        Return New RegexNode With {.Kind = NodeKind.Sequence, .Left = a, .Right = b}
    End Function

    Public Shared Function Alternation(ByVal a As RegexNode, ByVal b As RegexNode) As RegexNode
        Return New RegexNode With {.Kind = NodeKind.Alternation, .Left = a, .Right = b}
    End Function

    Public Shared Function Repeat(ByVal a As RegexNode, ByVal op As Char) As RegexNode
        Dim kind As NodeKind = If(op = "*"c, NodeKind.Star, If(op = "+"c, NodeKind.Plus, NodeKind.Optional))
        Return New RegexNode With {.Kind = kind, .Left = a}
    End Function

End Class
