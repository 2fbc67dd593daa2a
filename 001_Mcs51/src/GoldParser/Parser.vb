Imports System.IO

Namespace GoldParser

    ''' <summary>
    ''' Parses one text with a Grammar, one step per call of Parse. The caller attaches its own
    ''' objects to the tokens through TokenSyntaxNode: to a terminal when it is read
    ''' (TokenRead), to a nonterminal when its rule is reduced (Reduction), reading the children's
    ''' objects with GetReductionSyntaxNode. Lines and character positions count from one.
    ''' </summary>
    Public Class Parser

        Private Class ParseToken
            Public Symbol As Symbol
            Public Text As String
            Public SyntaxNode As Object
            Public LineNumber As Integer
            Public CharPosition As Integer
            Public State As Integer
        End Class

        Private ReadOnly _grammar As Grammar
        Private ReadOnly _text As String
        Private ReadOnly _filePath As String
        Private ReadOnly _lineOffset As Integer
        Private _trimReductions As Boolean

        Private _position As Integer
        Private _lineNumber As Integer = 1
        Private _lineStart As Integer

        Private ReadOnly _stack As New Stack(Of ParseToken)
        Private _lookahead As ParseToken
        Private _token As ParseToken
        Private _reductionRule As Rule
        Private _reduction As ParseToken()

        ''' <summary>
        ''' The whole text is read from the reader here. filePath and lineOffset tell where the
        ''' text comes from; the parser only keeps them for the caller (FilePath, LineOffset).
        ''' </summary>
        Public Sub New(ByVal reader As TextReader, ByVal grammar As Grammar, ByVal filePath As String, ByVal lineOffset As Integer)
            _grammar = grammar
            _text = reader.ReadToEnd()
            _filePath = filePath
            _lineOffset = lineOffset
            If grammar IsNot Nothing Then
                _stack.Push(New ParseToken With {.State = grammar.LalrInitialState, .Symbol = grammar.StartSymbol, .Text = String.Empty})
            End If
        End Sub

        Public ReadOnly Property FilePath() As String
            Get
                Return _filePath
            End Get
        End Property

        Public ReadOnly Property LineOffset() As Integer
            Get
                Return _lineOffset
            End Get
        End Property

        ''' <summary>
        ''' When True, a rule whose right side is one nonterminal is not reported: the child takes
        ''' the rule's place, with its syntax node.
        ''' </summary>
        Public Property TrimReductions() As Boolean
            Get
                Return _trimReductions
            End Get
            Set(ByVal value As Boolean)
                _trimReductions = value
            End Set
        End Property

        ''' <summary>The line the reader stands in.</summary>
        Public ReadOnly Property LineNumber() As Integer
            Get
                Return _lineNumber
            End Get
        End Property

        ''' <summary>The reader's position in its line: the character after the last token read.</summary>
        Public ReadOnly Property CharPosition() As Integer
            Get
                Return _position - _lineStart + 1
            End Get
        End Property

        ''' <summary>The text of the line the reader stands in, without its line end.</summary>
        Public ReadOnly Property LineText() As String
            Get
                Dim lineEnd As Integer = _text.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}, _lineStart)
                If lineEnd < 0 Then lineEnd = _text.Length
                Return _text.Substring(_lineStart, lineEnd - _lineStart)
            End Get
        End Property

        ''' <summary>
        ''' The current token: the one just read (TokenRead, LexicalError, SyntaxError), the rule's
        ''' new nonterminal (Reduction), or the root (Accept).
        ''' </summary>
        Public ReadOnly Property TokenSymbol() As Symbol
            Get
                Return _token.Symbol
            End Get
        End Property

        Public ReadOnly Property TokenText() As String
            Get
                Return _token.Text
            End Get
        End Property

        ''' <summary>The current token's text as it stands in the input.</summary>
        Public ReadOnly Property TokenString() As String
            Get
                Return _token.Text
            End Get
        End Property

        Public ReadOnly Property TokenLineNumber() As Integer
            Get
                Return _token.LineNumber
            End Get
        End Property

        Public ReadOnly Property TokenCharPosition() As Integer
            Get
                Return _token.CharPosition
            End Get
        End Property

        Public Property TokenSyntaxNode() As Object
            Get
                Return _token.SyntaxNode
            End Get
            Set(ByVal value As Object)
                _token.SyntaxNode = value
            End Set
        End Property

        ''' <summary>The rule of the last Reduction.</summary>
        Public ReadOnly Property ReductionRule() As Rule
            Get
                Return _reductionRule
            End Get
        End Property

        Public ReadOnly Property ReductionCount() As Integer
            Get
                Return _reduction.Length
            End Get
        End Property

        ''' <summary>The syntax node of the index-th child of the last Reduction.</summary>
        Public Function GetReductionSyntaxNode(ByVal index As Integer) As Object
            Return _reduction(index).SyntaxNode
        End Function

        Public Function Parse() As ParseMessage
            If _grammar Is Nothing Then
                Return ParseMessage.NotLoadedError
            End If

            Do
                If _lookahead Is Nothing Then
                    Dim token As ParseToken = ReadToken()
                    Select Case token.Symbol.SymbolType
                        Case SymbolType.WhiteSpace
                            Continue Do
                        Case SymbolType.Error
                            _token = token
                            Return ParseMessage.LexicalError
                        Case SymbolType.CommentLine
                            SkipTo(ControlChars.Lf)
                            Return ParseMessage.CommentLineRead
                        Case SymbolType.CommentStart
                            If SkipBlockComment() Then
                                Return ParseMessage.CommentBlockRead
                            End If
                            Return ParseMessage.CommentError
                    End Select
                    _lookahead = token
                    _token = token
                    Return ParseMessage.TokenRead
                End If

                Dim action As Integer() = Nothing
                If Not _grammar.LalrActions(_stack.Peek().State).TryGetValue(_lookahead.Symbol.Index, action) Then
                    _token = _lookahead
                    Return ParseMessage.SyntaxError
                End If

                Select Case action(0)
                    Case Grammar.ActionShift
                        _lookahead.State = action(1)
                        _stack.Push(_lookahead)
                        _lookahead = Nothing

                    Case Grammar.ActionReduce
                        Dim rule As Rule = _grammar.Rules(action(1))
                        Dim head As ParseToken
                        Dim trimmed As Boolean = _trimReductions AndAlso rule.Rhs.Length = 1 AndAlso rule.Rhs(0).SymbolType = SymbolType.NonTerminal
                        If trimmed Then
                            head = _stack.Pop()
                            head.Symbol = rule.Lhs
                        Else
                            Dim children(rule.Rhs.Length - 1) As ParseToken
                            For i As Integer = children.Length - 1 To 0 Step -1
                                children(i) = _stack.Pop()
                            Next
                            Dim first As ParseToken = If(children.Length > 0, children(0), _lookahead)
                            head = New ParseToken With {.Symbol = rule.Lhs, .Text = String.Empty, .LineNumber = first.LineNumber, .CharPosition = first.CharPosition}
                            _reductionRule = rule
                            _reduction = children
                        End If

                        Dim gotoAction As Integer() = Nothing
                        If Not _grammar.LalrActions(_stack.Peek().State).TryGetValue(rule.Lhs.Index, gotoAction) OrElse gotoAction(0) <> Grammar.ActionGoto Then
                            Return ParseMessage.InternalError
                        End If
                        head.State = gotoAction(1)
                        _stack.Push(head)
                        If Not trimmed Then
                            _token = head
                            Return ParseMessage.Reduction
                        End If

                    Case Grammar.ActionAccept
                        _token = _stack.Peek()
                        Return ParseMessage.Accept

                    Case Else
                        Return ParseMessage.InternalError
                End Select
            Loop
        End Function

        ''' <summary>
        ''' The longest token at the reader's position with the grammar's DFA: the end symbol at
        ''' the end of the text, one character of the error symbol where nothing matches.
        ''' </summary>
        Private Function ReadToken() As ParseToken
            Dim token As New ParseToken With {.LineNumber = _lineNumber, .CharPosition = CharPosition}
            If _position >= _text.Length Then
                token.Symbol = _grammar.SymbolOfType(SymbolType.End)
                token.Text = String.Empty
                Return token
            End If

            Dim state As Integer = _grammar.DfaInitialState
            Dim acceptSymbol As Integer = -1
            Dim acceptEnd As Integer = -1
            Dim i As Integer = _position
            While i < _text.Length
                Dim nextState As Integer = -1
                For Each edge As Integer() In _grammar.DfaEdges(state)
                    If _grammar.CharSets(edge(0)).IndexOf(_text(i)) >= 0 Then
                        nextState = edge(1)
                        Exit For
                    End If
                Next
                If nextState < 0 Then Exit While
                state = nextState
                i += 1
                If _grammar.DfaAccept(state) >= 0 Then
                    acceptSymbol = _grammar.DfaAccept(state)
                    acceptEnd = i
                End If
            End While

            If acceptSymbol < 0 Then
                token.Symbol = _grammar.SymbolOfType(SymbolType.Error)
                acceptEnd = _position + 1
            Else
                token.Symbol = _grammar.Symbols(acceptSymbol)
            End If
            token.Text = _text.Substring(_position, acceptEnd - _position)
            Advance(acceptEnd)
            Return token
        End Function

        Private Sub SkipTo(ByVal ch As Char)
            Dim index As Integer = _text.IndexOf(ch, _position)
            Advance(If(index < 0, _text.Length, index))
        End Sub

        ''' <summary>
        ''' Reads tokens up to the matching comment end; False when the text ends first.
        ''' </summary>
        Private Function SkipBlockComment() As Boolean
            Dim depth As Integer = 1
            While depth > 0
                Dim token As ParseToken = ReadToken()
                Select Case token.Symbol.SymbolType
                    Case SymbolType.End : Return False
                    Case SymbolType.CommentStart : depth += 1
                    Case SymbolType.CommentEnd : depth -= 1
                End Select
            End While
            Return True
        End Function

        Private Sub Advance(ByVal newPosition As Integer)
            While _position < newPosition
                Dim c As Char = _text(_position)
                _position += 1
                If c = ControlChars.Lf OrElse (c = ControlChars.Cr AndAlso (_position >= _text.Length OrElse _text(_position) <> ControlChars.Lf)) Then
                    _lineNumber += 1
                    _lineStart = _position
                End If
            End While
        End Sub

    End Class

End Namespace
