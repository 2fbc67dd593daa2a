''' <summary>
''' Builds the tokenizer DFA from the terminals' patterns: an NFA by Thompson's construction, then
''' the subset construction over the characters #0..#255. Where several terminals accept the same
''' text, a terminal defined by one literal wins over patterns; two patterns accepting the same
''' text are an error.
''' </summary>
Friend Class DfaBuilder

    Public Class DfaState
        Public Index As Integer
        Public Accept As GSymbol
        ''' <summary>Edges as (character set index, target state index).</summary>
        Public ReadOnly Edges As New List(Of KeyValuePair(Of Integer, Integer))
    End Class

    Private Class NfaState
        Public ReadOnly Epsilon As New List(Of Integer)
        Public CharSet As CharClass
        Public CharTarget As Integer = -1
        Public Accept As GSymbol
    End Class

    Private ReadOnly _nfa As New List(Of NfaState)
    Private ReadOnly _caseSensitive As Boolean

    Public ReadOnly States As New List(Of DfaState)
    Public ReadOnly CharSets As New List(Of String)

    Public Sub New(ByVal grammar As Grammar)
        _caseSensitive = grammar.CaseSensitive
        Dim start As Integer = NewState()
        For Each s As GSymbol In grammar.Symbols
            If s.IsTerminal AndAlso s.Pattern IsNot Nothing Then
                Dim fragment As KeyValuePair(Of Integer, Integer) = Build(s.Pattern)
                _nfa(start).Epsilon.Add(fragment.Key)
                _nfa(fragment.Value).Accept = s
            End If
        Next
        BuildDfa(start)
    End Sub

    Private Function NewState() As Integer
        _nfa.Add(New NfaState)
        Return _nfa.Count - 1
    End Function

    ''' <summary>
    ''' Returns (entry state, exit state) of the pattern's NFA fragment.
    ''' </summary>
    Private Function Build(ByVal node As RegexNode) As KeyValuePair(Of Integer, Integer)
        Dim entry As Integer = NewState()
        Dim [exit] As Integer
        Select Case node.Kind
            Case RegexNode.NodeKind.Empty
                [exit] = entry
            Case RegexNode.NodeKind.Chars
                [exit] = NewState()
                _nfa(entry).CharSet = If(_caseSensitive, node.CharSet, node.CharSet.CaseFolded())
                _nfa(entry).CharTarget = [exit]
            Case RegexNode.NodeKind.Sequence
                Dim a As KeyValuePair(Of Integer, Integer) = Build(node.Left)
                Dim b As KeyValuePair(Of Integer, Integer) = Build(node.Right)
                _nfa(entry).Epsilon.Add(a.Key)
                _nfa(a.Value).Epsilon.Add(b.Key)
                [exit] = b.Value
            Case RegexNode.NodeKind.Alternation
                Dim a As KeyValuePair(Of Integer, Integer) = Build(node.Left)
                Dim b As KeyValuePair(Of Integer, Integer) = Build(node.Right)
                [exit] = NewState()
                _nfa(entry).Epsilon.Add(a.Key)
                _nfa(entry).Epsilon.Add(b.Key)
                _nfa(a.Value).Epsilon.Add([exit])
                _nfa(b.Value).Epsilon.Add([exit])
            Case Else
                Dim a As KeyValuePair(Of Integer, Integer) = Build(node.Left)
                [exit] = NewState()
                _nfa(entry).Epsilon.Add(a.Key)
                _nfa(a.Value).Epsilon.Add([exit])
                If node.Kind <> RegexNode.NodeKind.Plus Then _nfa(entry).Epsilon.Add([exit])
                If node.Kind <> RegexNode.NodeKind.Optional Then _nfa(a.Value).Epsilon.Add(a.Key)
        End Select
        Return New KeyValuePair(Of Integer, Integer)(entry, [exit])
    End Function

    Private Function Closure(ByVal states As IEnumerable(Of Integer)) As SortedSet(Of Integer)
        Dim result As New SortedSet(Of Integer)(states)
        Dim work As New Stack(Of Integer)(result)
        While work.Count > 0
            For Each e As Integer In _nfa(work.Pop()).Epsilon
                If result.Add(e) Then work.Push(e)
            Next
        End While
        Return result
    End Function

    Private Sub BuildDfa(ByVal start As Integer)
        Dim keys As New Dictionary(Of String, Integer)
        Dim sets As New List(Of SortedSet(Of Integer))
        Dim charSetIndex As New Dictionary(Of String, Integer)

        Dim first As SortedSet(Of Integer) = Closure(New Integer() {start})
        keys(KeyOf(first)) = 0
        sets.Add(first)
        States.Add(New DfaState With {.Index = 0, .Accept = AcceptOf(first)})

        Dim i As Integer = 0
        While i < sets.Count
            ' target set per character, then characters grouped per target
            Dim byTarget As New Dictionary(Of Integer, Text.StringBuilder)
            Dim targetOrder As New List(Of Integer)
            For code As Integer = 0 To CharClass.Size - 1
                Dim moved As New List(Of Integer)
                For Each n As Integer In sets(i)
                    Dim ns As NfaState = _nfa(n)
                    If ns.CharSet IsNot Nothing AndAlso ns.CharSet.Bits(code) Then moved.Add(ns.CharTarget)
                Next
                If moved.Count = 0 Then Continue For
                Dim target As SortedSet(Of Integer) = Closure(moved)
                Dim key As String = KeyOf(target)
                Dim targetIndex As Integer
                If Not keys.TryGetValue(key, targetIndex) Then
                    targetIndex = sets.Count
                    keys(key) = targetIndex
                    sets.Add(target)
                    States.Add(New DfaState With {.Index = targetIndex, .Accept = AcceptOf(target)})
                End If
                If Not byTarget.ContainsKey(targetIndex) Then
                    byTarget(targetIndex) = New Text.StringBuilder
                    targetOrder.Add(targetIndex)
                End If
                byTarget(targetIndex).Append(ChrW(code))
            Next
            For Each targetIndex As Integer In targetOrder
                Dim chars As String = byTarget(targetIndex).ToString()
                Dim setIndex As Integer
                If Not charSetIndex.TryGetValue(chars, setIndex) Then
                    setIndex = CharSets.Count
                    charSetIndex(chars) = setIndex
                    CharSets.Add(chars)
                End If
                States(i).Edges.Add(New KeyValuePair(Of Integer, Integer)(setIndex, targetIndex))
            Next
            i += 1
        End While
    End Sub

    Private Shared Function KeyOf(ByVal s As SortedSet(Of Integer)) As String
        Return String.Join(",", s)
    End Function

    Private Function AcceptOf(ByVal s As SortedSet(Of Integer)) As GSymbol
        Dim accepting As New List(Of GSymbol)
        For Each n As Integer In s
            If _nfa(n).Accept IsNot Nothing AndAlso Not accepting.Contains(_nfa(n).Accept) Then accepting.Add(_nfa(n).Accept)
        Next
        If accepting.Count <= 1 Then Return If(accepting.Count = 1, accepting(0), Nothing)
        Dim literals As List(Of GSymbol) = accepting.FindAll(Function(x) x.IsLiteral)
        If literals.Count = 1 Then Return literals(0)
        Dim names As New List(Of String)
        For Each a As GSymbol In accepting
            names.Add(a.Name)
        Next
        Throw New GrammarException("Terminals accept the same text: " & String.Join(", ", names.ToArray()))
    End Function

End Class
