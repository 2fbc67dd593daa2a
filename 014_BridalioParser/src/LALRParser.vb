Imports Bridalio.Parser.lalr

''' <summary>
''' Parses a string with the tables of a compiled grammar and reports each step through events.
''' Whitespace and comments are skipped; every other token is raised through OnTokenRead when it
''' becomes the lookahead, and every reduction through OnReduce.
''' </summary>
Public Class LALRParser

    ''' <summary>
    ''' Which reductions keep their children after OnReduce: all, only those the handler gave no
    ''' UserObject, or none.
    ''' </summary>
    Public Enum StoreTokensMode
        Always
        NoUserObject
        Never
    End Enum

    Public Event OnTokenRead(ByVal parser As LALRParser, ByVal args As TokenReadEventArgs)
    Public Event OnShift(ByVal parser As LALRParser, ByVal args As ShiftEventArgs)
    Public Event OnReduce(ByVal parser As LALRParser, ByVal args As ReduceEventArgs)
    Public Event OnAccept(ByVal parser As LALRParser, ByVal args As AcceptEventArgs)
    Public Event OnTokenError(ByVal parser As LALRParser, ByVal args As TokenErrorEventArgs)
    Public Event OnParseError(ByVal parser As LALRParser, ByVal args As ParseErrorEventArgs)

    Private ReadOnly _tokenizer As IStringTokenizer
    Private ReadOnly _startState As State
    Private ReadOnly _symbols As SymbolCollection
    Private ReadOnly _rules As IList(Of Rule)
    Private ReadOnly _textWriter As IBxTextWriter

    Private _trimReductions As Boolean
    Private _storeTokens As StoreTokensMode = StoreTokensMode.Always

    Private ReadOnly _stateStack As New Stack(Of State)
    Private ReadOnly _tokenStack As New Stack(Of Token)
    Private _lookahead As TerminalToken
    Private ReadOnly _pendingTokens As New Stack(Of TerminalToken)
    Private _continueParsing As Boolean
    Private _accepted As Boolean

    Public Sub New(ByVal tokenizer As IStringTokenizer, ByVal startState As State, ByVal symbols As SymbolCollection, ByVal rules As IList(Of Rule), ByVal textWriter As IBxTextWriter)
        _tokenizer = tokenizer
        _startState = startState
        _symbols = symbols
        _rules = rules
        _textWriter = textWriter
    End Sub

    ''' <summary>
    ''' When True, a rule whose right side is a single nonterminal makes no token and raises no
    ''' OnReduce; the child stands in for it.
    ''' </summary>
    Public Property TrimReductions() As Boolean
        Get
            Return _trimReductions
        End Get
        Set(ByVal value As Boolean)
            _trimReductions = value
        End Set
    End Property

    Public Property StoreTokens() As StoreTokensMode
        Get
            Return _storeTokens
        End Get
        Set(ByVal value As StoreTokensMode)
            _storeTokens = value
        End Set
    End Property

    Public ReadOnly Property Symbols() As SymbolCollection
        Get
            Return _symbols
        End Get
    End Property

    Public ReadOnly Property Rules() As IList(Of Rule)
        Get
            Return _rules
        End Get
    End Property

    Public ReadOnly Property Tokenizer() As IStringTokenizer
        Get
            Return _tokenizer
        End Get
    End Property

    ''' <summary>
    ''' The object the parser was made for by CGTReader.CreateNewParser.
    ''' </summary>
    Public ReadOnly Property TextWriter() As IBxTextWriter
        Get
            Return _textWriter
        End Get
    End Property

    ''' <summary>
    ''' Where the tokenizer stands in the input, after the lookahead token.
    ''' </summary>
    Public ReadOnly Property InputLocation() As Location
        Get
            Return _tokenizer.GetCurrentLocation()
        End Get
    End Property

    ''' <summary>
    ''' The current input position counts from now on as the given original path, line and
    ''' column (see StringTokenizer.SetOriginalLocation). A lookahead token already read is moved
    ''' along, since it lies after the point where the call is made.
    ''' </summary>
    Public Sub SetOriginalLocation(ByVal aOriginalPath As String, ByVal aOriginalLineNumber As Integer, ByVal aOriginalColumnNumber As Integer)
        _tokenizer.SetOriginalLocation(aOriginalPath, aOriginalLineNumber, aOriginalColumnNumber)
        Dim stringTokenizer As StringTokenizer = TryCast(_tokenizer, StringTokenizer)
        If stringTokenizer IsNot Nothing AndAlso _lookahead IsNot Nothing Then
            _lookahead.Relocate(stringTokenizer.MapLocation(_lookahead.Location))
        End If
    End Sub

    ''' <summary>
    ''' Parses the input. Returns the root of the parse tree when the input is accepted, else
    ''' Nothing (after OnTokenError or OnParseError stopped the parse).
    ''' </summary>
    Public Function Parse(ByVal aPath As String, ByVal input As String) As NonterminalToken
        _tokenizer.SetInput(aPath, input)
        _stateStack.Clear()
        _tokenStack.Clear()
        _pendingTokens.Clear()
        _lookahead = Nothing
        _accepted = False
        _continueParsing = True
        _stateStack.Push(_startState)

        While _continueParsing
            Dim token As TerminalToken = GetLookahead()
            If token IsNot Nothing Then
                ParseTerminal(token)
            End If
        End While

        If _accepted Then
            Return DirectCast(_tokenStack.Peek(), NonterminalToken)
        End If
        Return Nothing
    End Function

    Private Function GetLookahead() As TerminalToken
        If _lookahead IsNot Nothing Then
            Return _lookahead
        End If

        While _lookahead Is Nothing AndAlso _continueParsing
            Dim token As TerminalToken
            If _pendingTokens.Count > 0 Then
                token = _pendingTokens.Pop()
            Else
                token = _tokenizer.RetrieveToken()
            End If

            If TypeOf token.Symbol Is SymbolWhiteSpace Then
                ' dropped
            ElseIf TypeOf token.Symbol Is SymbolCommentLine Then
                ' The comment runs up to the line end, which stays for the grammar to read.
                _tokenizer.SkipToChar(ControlChars.Lf)
            ElseIf TypeOf token.Symbol Is SymbolCommentStart Then
                SkipBlockComment()
            ElseIf TypeOf token.Symbol Is SymbolError Then
                Dim args As New TokenErrorEventArgs(token)
                RaiseEvent OnTokenError(Me, args)
                _continueParsing = args.Continue
            Else
                _lookahead = token
            End If
        End While

        If _lookahead IsNot Nothing Then
            Dim args As New TokenReadEventArgs(_lookahead)
            RaiseEvent OnTokenRead(Me, args)
            If Not args.Continue Then
                _continueParsing = False
                Return Nothing
            End If
        End If
        Return _lookahead
    End Function

    ''' <summary>
    ''' Reads tokens up to the matching comment end; block comments nest.
    ''' </summary>
    Private Sub SkipBlockComment()
        Dim depth As Integer = 1
        While depth > 0
            Dim token As TerminalToken = _tokenizer.RetrieveToken()
            If TypeOf token.Symbol Is SymbolEnd Then
                _pendingTokens.Push(token)
                Return
            ElseIf TypeOf token.Symbol Is SymbolCommentStart Then
                depth += 1
            ElseIf TypeOf token.Symbol Is SymbolCommentEnd Then
                depth -= 1
            End If
        End While
    End Sub

    Private Sub ParseTerminal(ByVal token As TerminalToken)
        Dim currentState As State = _stateStack.Peek()
        Dim action As Action = currentState.GetAction(token.Symbol)

        If TypeOf action Is ShiftAction Then
            DoShift(token, DirectCast(action, ShiftAction))
        ElseIf TypeOf action Is ReduceAction Then
            DoReduce(DirectCast(action, ReduceAction))
        ElseIf TypeOf action Is AcceptAction Then
            _accepted = True
            _continueParsing = False
            RaiseEvent OnAccept(Me, New AcceptEventArgs(DirectCast(_tokenStack.Peek(), NonterminalToken)))
        Else
            DoParseError(token, currentState)
        End If
    End Sub

    Private Sub DoShift(ByVal token As TerminalToken, ByVal action As ShiftAction)
        _stateStack.Push(action.State)
        _tokenStack.Push(token)
        _lookahead = Nothing
        Dim args As New ShiftEventArgs(token, action.State)
        RaiseEvent OnShift(Me, args)
    End Sub

    Private Sub DoReduce(ByVal action As ReduceAction)
        Dim rule As Rule = action.Rule
        Dim length As Integer = rule.Rhs.Length
        Dim currentState As State

        If _trimReductions AndAlso length = 1 AndAlso TypeOf rule.Rhs(0) Is SymbolNonterminal Then
            _stateStack.Pop()
            currentState = _stateStack.Peek()
        Else
            Dim tokens(length - 1) As Token
            For i As Integer = length - 1 To 0 Step -1
                _stateStack.Pop()
                tokens(i) = _tokenStack.Pop()
            Next
            Dim token As New NonterminalToken(rule, tokens)
            _tokenStack.Push(token)
            currentState = _stateStack.Peek()

            Dim args As New ReduceEventArgs(rule, token, currentState)
            RaiseEvent OnReduce(Me, args)
            If _storeTokens = StoreTokensMode.Never OrElse (_storeTokens = StoreTokensMode.NoUserObject AndAlso token.UserObject IsNot Nothing) Then
                token.ClearTokens()
            End If
            _continueParsing = args.Continue
        End If

        Dim gotoAction As GotoAction = TryCast(currentState.GetAction(rule.Lhs), GotoAction)
        If gotoAction Is Nothing Then
            Throw New ParserException("No goto on " & rule.Lhs.ToString() & " in " & currentState.ToString())
        End If
        _stateStack.Push(gotoAction.State)
    End Sub

    Private Sub DoParseError(ByVal token As TerminalToken, ByVal state As State)
        Dim expected As New SymbolCollection
        For Each a As Action In state.Actions
            If TypeOf a.Symbol Is SymbolTerminal Then
                expected.Add(a.Symbol)
            End If
        Next

        Dim args As New ParseErrorEventArgs(token, expected)
        RaiseEvent OnParseError(Me, args)
        Select Case args.Continue
            Case ContinueMode.Insert
                _pendingTokens.Push(token)
                _lookahead = args.NextToken
            Case ContinueMode.Skip
                _lookahead = Nothing
            Case Else
                _continueParsing = False
        End Select
    End Sub

End Class
