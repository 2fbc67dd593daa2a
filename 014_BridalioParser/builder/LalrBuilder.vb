''' <summary>
''' Builds the LALR(1) tables: the LR(0) states, then lookaheads by spontaneous generation and
''' propagation (as in Aho, Sethi and Ullman), then the actions. A shift/reduce conflict is
''' resolved as a shift, a reduce/reduce conflict for the rule written first; both are reported.
''' </summary>
Friend Class LalrBuilder

    Public Const ActionShift As Integer = 1
    Public Const ActionReduce As Integer = 2
    Public Const ActionGoto As Integer = 3
    Public Const ActionAccept As Integer = 4

    Public Class LalrAction
        Public Symbol As Integer
        Public Action As Integer
        Public Target As Integer
    End Class

    Private Const Propagate As Integer = -1
    Private Const Stride As Integer = 256

    Private ReadOnly _grammar As Grammar
    Private ReadOnly _heads As New List(Of Integer)
    Private ReadOnly _bodies As New List(Of Integer())
    Private ReadOnly _rulesByHead As New Dictionary(Of Integer, List(Of Integer))
    Private ReadOnly _isTerminal As Boolean()
    Private ReadOnly _nullable As Boolean()
    Private ReadOnly _first As HashSet(Of Integer)()
    Private ReadOnly _augmented As Integer

    Private ReadOnly _kernels As New List(Of Integer())
    Private ReadOnly _kernelIndex As New Dictionary(Of String, Integer)
    Private ReadOnly _gotos As New List(Of Dictionary(Of Integer, Integer))
    Private ReadOnly _lookaheads As New List(Of Dictionary(Of Integer, HashSet(Of Integer)))

    Public ReadOnly States As New List(Of List(Of LalrAction))
    Public ReadOnly Conflicts As New List(Of String)
    Public ReduceReduceConflicts As Integer

    Public Sub New(ByVal grammar As Grammar)
        _grammar = grammar
        Dim symbolCount As Integer = grammar.Symbols.Count
        ReDim _isTerminal(symbolCount - 1)
        For Each s As GSymbol In grammar.Symbols
            _isTerminal(s.Index) = s.IsTerminal
        Next
        For Each r As GRule In grammar.Rules
            AddProduction(r.Head.Index, r.Rhs.ConvertAll(Function(s) s.Index).ToArray())
        Next
        _augmented = _heads.Count
        AddProduction(-1, New Integer() {grammar.StartSymbol.Index})

        ReDim _nullable(symbolCount - 1)
        ReDim _first(symbolCount - 1)
        ComputeFirst()
        BuildStates()
        ComputeLookaheads()
        BuildActions()
    End Sub

    Private Sub AddProduction(ByVal head As Integer, ByVal body As Integer())
        Dim index As Integer = _heads.Count
        _heads.Add(head)
        _bodies.Add(body)
        If Not _rulesByHead.ContainsKey(head) Then _rulesByHead(head) = New List(Of Integer)
        _rulesByHead(head).Add(index)
    End Sub

    Private Sub ComputeFirst()
        For i As Integer = 0 To _first.Length - 1
            _first(i) = New HashSet(Of Integer)
            If _isTerminal(i) Then _first(i).Add(i)
        Next
        Dim changed As Boolean = True
        While changed
            changed = False
            For r As Integer = 0 To _augmented - 1
                Dim head As Integer = _heads(r)
                Dim allNullable As Boolean = True
                For Each s As Integer In _bodies(r)
                    For Each f As Integer In _first(s)
                        If _first(head).Add(f) Then changed = True
                    Next
                    If Not _nullable(s) Then
                        allNullable = False
                        Exit For
                    End If
                Next
                If allNullable AndAlso Not _nullable(head) Then
                    _nullable(head) = True
                    changed = True
                End If
            Next
        End While
    End Sub

    Private Shared Function Item(ByVal rule As Integer, ByVal dot As Integer) As Integer
        Return rule * Stride + dot
    End Function

    Private Function NextSymbol(ByVal itemKey As Integer) As Integer
        Dim body As Integer() = _bodies(itemKey \ Stride)
        Dim dot As Integer = itemKey Mod Stride
        If dot < body.Length Then Return body(dot)
        Return -1
    End Function

    Private Function Closure0(ByVal kernel As Integer()) As List(Of Integer)
        Dim result As New List(Of Integer)(kernel)
        Dim seen As New HashSet(Of Integer)(kernel)
        Dim i As Integer = 0
        While i < result.Count
            Dim x As Integer = NextSymbol(result(i))
            If x >= 0 AndAlso Not _isTerminal(x) AndAlso _rulesByHead.ContainsKey(x) Then
                For Each r As Integer In _rulesByHead(x)
                    If seen.Add(Item(r, 0)) Then result.Add(Item(r, 0))
                Next
            End If
            i += 1
        End While
        Return result
    End Function

    Private Function AddState(ByVal kernel As List(Of Integer)) As Integer
        kernel.Sort()
        Dim key As String = String.Join(",", kernel)
        Dim index As Integer
        If _kernelIndex.TryGetValue(key, index) Then Return index
        index = _kernels.Count
        _kernels.Add(kernel.ToArray())
        _kernelIndex(key) = index
        _gotos.Add(New Dictionary(Of Integer, Integer))
        Return index
    End Function

    Private Sub BuildStates()
        AddState(New List(Of Integer) From {Item(_augmented, 0)})
        Dim i As Integer = 0
        While i < _kernels.Count
            Dim bySymbol As New Dictionary(Of Integer, List(Of Integer))
            Dim order As New List(Of Integer)
            For Each it As Integer In Closure0(_kernels(i))
                Dim x As Integer = NextSymbol(it)
                If x < 0 Then Continue For
                If Not bySymbol.ContainsKey(x) Then
                    bySymbol(x) = New List(Of Integer)
                    order.Add(x)
                End If
                bySymbol(x).Add(it + 1)
            Next
            For Each x As Integer In order
                _gotos(i)(x) = AddState(bySymbol(x))
            Next
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' LR(1) closure: every item reachable from the given ones, with its lookahead set.
    ''' </summary>
    Private Function Closure1(ByVal start As Dictionary(Of Integer, HashSet(Of Integer))) As Dictionary(Of Integer, HashSet(Of Integer))
        Dim result As New Dictionary(Of Integer, HashSet(Of Integer))
        Dim work As New Queue(Of Integer)
        For Each kv As KeyValuePair(Of Integer, HashSet(Of Integer)) In start
            result(kv.Key) = New HashSet(Of Integer)(kv.Value)
            work.Enqueue(kv.Key)
        Next
        While work.Count > 0
            Dim it As Integer = work.Dequeue()
            Dim x As Integer = NextSymbol(it)
            If x < 0 OrElse _isTerminal(x) OrElse Not _rulesByHead.ContainsKey(x) Then Continue While
            Dim body As Integer() = _bodies(it \ Stride)
            Dim lookahead As New HashSet(Of Integer)
            Dim restNullable As Boolean = True
            For k As Integer = (it Mod Stride) + 1 To body.Length - 1
                lookahead.UnionWith(_first(body(k)))
                If Not _nullable(body(k)) Then
                    restNullable = False
                    Exit For
                End If
            Next
            If restNullable Then lookahead.UnionWith(result(it))
            For Each r As Integer In _rulesByHead(x)
                Dim target As Integer = Item(r, 0)
                Dim existing As HashSet(Of Integer) = Nothing
                Dim added As Boolean = False
                If Not result.TryGetValue(target, existing) Then
                    existing = New HashSet(Of Integer)
                    result(target) = existing
                    added = True
                End If
                Dim before As Integer = existing.Count
                existing.UnionWith(lookahead)
                If added OrElse existing.Count <> before Then work.Enqueue(target)
            Next
        End While
        Return result
    End Function

    Private Sub ComputeLookaheads()
        For i As Integer = 0 To _kernels.Count - 1
            Dim table As New Dictionary(Of Integer, HashSet(Of Integer))
            For Each k As Integer In _kernels(i)
                table(k) = New HashSet(Of Integer)
            Next
            _lookaheads.Add(table)
        Next
        _lookaheads(0)(Item(_augmented, 0)).Add(0)

        Dim links As New List(Of Tuple(Of Integer, Integer, Integer, Integer))
        For i As Integer = 0 To _kernels.Count - 1
            For Each k As Integer In _kernels(i)
                Dim start As New Dictionary(Of Integer, HashSet(Of Integer))
                start(k) = New HashSet(Of Integer) From {Propagate}
                For Each kv As KeyValuePair(Of Integer, HashSet(Of Integer)) In Closure1(start)
                    Dim x As Integer = NextSymbol(kv.Key)
                    If x < 0 Then Continue For
                    Dim target As Integer = _gotos(i)(x)
                    Dim advanced As Integer = kv.Key + 1
                    For Each a As Integer In kv.Value
                        If a = Propagate Then
                            links.Add(Tuple.Create(i, k, target, advanced))
                        Else
                            _lookaheads(target)(advanced).Add(a)
                        End If
                    Next
                Next
            Next
        Next

        Dim changed As Boolean = True
        While changed
            changed = False
            For Each link As Tuple(Of Integer, Integer, Integer, Integer) In links
                Dim source As HashSet(Of Integer) = _lookaheads(link.Item1)(link.Item2)
                Dim target As HashSet(Of Integer) = _lookaheads(link.Item3)(link.Item4)
                Dim before As Integer = target.Count
                target.UnionWith(source)
                If target.Count <> before Then changed = True
            Next
        End While
    End Sub

    Private Sub BuildActions()
        For i As Integer = 0 To _kernels.Count - 1
            Dim actions As New Dictionary(Of Integer, LalrAction)
            Dim order As New List(Of Integer)
            For Each kv As KeyValuePair(Of Integer, Integer) In _gotos(i)
                Dim a As New LalrAction With {.Symbol = kv.Key, .Action = If(_isTerminal(kv.Key), ActionShift, ActionGoto), .Target = kv.Value}
                actions(kv.Key) = a
                order.Add(kv.Key)
            Next
            For Each kv As KeyValuePair(Of Integer, HashSet(Of Integer)) In Closure1(_lookaheads(i))
                If NextSymbol(kv.Key) >= 0 Then Continue For
                Dim rule As Integer = kv.Key \ Stride
                For Each a As Integer In kv.Value
                    Dim wanted As LalrAction
                    If rule = _augmented Then
                        wanted = New LalrAction With {.Symbol = a, .Action = ActionAccept, .Target = 0}
                    Else
                        wanted = New LalrAction With {.Symbol = a, .Action = ActionReduce, .Target = rule}
                    End If
                    Dim existing As LalrAction = Nothing
                    If Not actions.TryGetValue(a, existing) Then
                        actions(a) = wanted
                        order.Add(a)
                    ElseIf existing.Action = ActionShift Then
                        Conflicts.Add(String.Format("state {0}: shift/reduce on {1}, shift kept over {2}", i, _grammar.Symbols(a), _grammar.Rules(rule)))
                    ElseIf existing.Action = ActionReduce AndAlso existing.Target <> rule Then
                        ReduceReduceConflicts += 1
                        Conflicts.Add(String.Format("state {0}: reduce/reduce on {1}: {2} / {3}", i, _grammar.Symbols(a), _grammar.Rules(existing.Target), _grammar.Rules(rule)))
                        If rule < existing.Target Then actions(a) = wanted
                    End If
                Next
            Next
            order.Sort()
            Dim list As New List(Of LalrAction)
            For Each s As Integer In order
                list.Add(actions(s))
            Next
            States.Add(list)
        Next
    End Sub

End Class
