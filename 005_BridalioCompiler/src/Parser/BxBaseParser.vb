Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Imports Bridalio.Compiler.AST

Namespace Parser
    ''' <summary>
    ''' BxBaseParser creates an LALR parser based on tables that were compiled
    ''' using a program that calculates the tables using an parse grammar file.
    ''' </summary>
    ''' <remarks>
    ''' BxBaseParser reads a parser configuration passed to it.
    ''' This file contains tables that were calculated by a compiler compiler program.
    ''' BxBaseParser must not change these values and can assume
    ''' that they are always valid.
    ''' 
    ''' This class is designed for Parsing LALR-Grammars, so it is executing reduce-,
    ''' shift-, reads- and gotoactions.
    '''</remarks>
    Public Class BxBaseParser
        ''' -----------------------------------------------------------------------------------
        ''' <summary>
        ''' ParseMessage are messages to run actions to continue parsing i.e. shift, reduce actions.</summary>
        ''' -----------------------------------------------------------------------------------
        Protected Enum ParseMessage
            ' Success / Status Code 
            Accept = 301
            ''' <summary>
            ''' Every value needs a handler in mMessagePrepare. CreateParseTree looks each result up
            ''' with Item, and a missing key throws KeyNotFoundException.
            ''' </summary>
            Shift = 302
            ReduceNormal = 303
            ReduceEliminated = 304

            ' Errors  
            SyntaxError = 305
            ReadToken = 306
            InternalError = 406
        End Enum 'ParseMessage


        Private Delegate Sub Parseaction()

        ''' <summary>
        ''' Maps each ParseMessage to the step that carries it out. Filled once in the constructor.
        ''' </summary>
        Private mMessagePrepare As Dictionary(Of ParseMessage, Parseaction)
        Private mAccepted As Boolean

        ' Parsing tables
        Private mHeaderInfo As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Private mSymbols As CalleVioSymbol()
        Private mRules As CalleVioRule()
        Private mLRTables As BxLRActionTable()
        Private mStartSymbol As Integer
        Private mInitialLRState As Integer

        Private mTrimReductions As Boolean    ' Controls whether the parse tree is trimmed of non-contributory nodes during parsing
        Private mCurrentLRTable As Integer     ' Reference to current parse table
        Private mReductionPending As Boolean


        ''' <summary>
        ''' Lookahead tokens read from the input but not yet shifted. The top is the current
        ''' lookahead.
        ''' </summary>
        Private mTokenStream As CalleVioTokenStack = New CalleVioTokenStack
        Private mInputTokens As CalleVioTokenStack = New CalleVioTokenStack
        ''' <summary>
        ''' The LR stack. Each token records the state that was entered when it was pushed.
        ''' </summary>
        Private mAnalyseStack As CalleVioTokenStack = New CalleVioTokenStack


        Private mCurrentToken As BxToken

        ''' <summary>
        ''' One list of typedef names per open block. The bottom list is file scope and is never
        ''' popped.
        ''' </summary>
        Private mScopedIdentifiers As Stack(Of List(Of String)) = New Stack(Of List(Of String))

#Region "Constructors"

        ''' <summary>
        ''' Creates a new parser, loading the parser configuration from a file specified.
        ''' </summary>
        ''' <param name="p_filename">Input file containing parser tables</param>
        Public Sub New(ByVal p_filename As String)
            MyBase.New()


            ' The tables must be loaded before the dispatch table is built. A bad grammar file
            ' throws out of the constructor.
            LoadCompiledGrammar(p_filename)


            ' Initialize
            mMessagePrepare = New Dictionary(Of ParseMessage, Parseaction)

            mMessagePrepare.Add(ParseMessage.ReduceEliminated, AddressOf PrepareReduceEliminated)
            mMessagePrepare.Add(ParseMessage.ReduceNormal, AddressOf PrepareReduceNormal)
            mMessagePrepare.Add(ParseMessage.Accept, AddressOf PrepareAccept)
            mMessagePrepare.Add(ParseMessage.SyntaxError, AddressOf PrepareSyntaxError)
            mMessagePrepare.Add(ParseMessage.ReadToken, AddressOf PrepareReadToken)
            mMessagePrepare.Add(ParseMessage.InternalError, AddressOf PrepareInternalError)
            mMessagePrepare.Add(ParseMessage.Shift, AddressOf PrepareShift)

        End Sub ' New

#End Region

#Region "Properties"
        ''' <summary>
        ''' Returns the current reduction, if any</summary>
        ''' <remarks>Undefined when it is called and the parsing error or parsing is finished</remarks>
        Public ReadOnly Property CurrentReduction() As CalleVioReduction
            Get
                ' Only meaningful after a normal reduction or Accept. In both cases the top of the
                ' analyse stack holds the head carrying the reduction.
                If mReductionPending Then
                    Dim LeftSide As CalleVioToken = mAnalyseStack.Peek()
                    Return LeftSide.Reduction
                End If

                Return Nothing
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Adds a Symbol to the parsers' symbol table. A symbol is a representation
        ''' of a terminal or nonterminal, abstracted from the symbol value.
        ''' </summary>
        ''' <param name="p_symbol">Symbol to add</param>
        Private Sub AddSymbol(ByVal p_symbol As CalleVioSymbol)
            ' The table arrays exist only after the table counts record, which sets
            ' mTablesLoading. An index outside the declared count throws IndexOutOfRangeException.
            If Not mTablesLoading Then
                Throw New CalleVioException("Not loading tables now!")
            End If

            Dim index As Integer = p_symbol.TableIndex
            mSymbols(index) = p_symbol

        End Sub

        ''' <summary>
        ''' Adds a rule to the parsers' rule table. A rule has a LHS symbol, and a group
        ''' of RHS symbols.
        ''' </summary>
        ''' <param name="p_rule">Rule to add</param>
        Private Sub AddRule(ByVal p_rule As CalleVioRule)
            If Not mTablesLoading Then
                Throw New CalleVioException("Not loading tables now!")
            End If

            Dim index As Integer = p_rule.TableIndex
            mRules(index) = p_rule
        End Sub

        ''' <summary>
        ''' Adds a LALR state to the parsers' LALR state table. A LALR state is used to
        ''' reduce the token stream.
        ''' </summary>
        ''' <param name="p_index">The numeric index of the state to add</param>
        ''' <param name="p_table">State table to add</param>
        Private Sub AddLRTable(ByVal p_index As Integer, ByVal p_table As BxLRActionTable)
            If Not mTablesLoading Then
                Throw New CalleVioException("Not loading tables now!")
            End If

            mLRTables(p_index) = p_table
        End Sub

        Private Sub LoadCompiledGrammar(ByVal p_filename As String)
            Dim reader As BxGrammarReader = New BxGrammarReader(p_filename)
            Try
            ' Record order matters. Table counts must come before symbols, rules and LR tables,
            ' and symbols before rules and LR tables, because those records look up mSymbols.
            While (reader.MoveNext)
                Dim recordCode As Integer = reader.RetrieveNextInteger
                Select Case recordCode
                    Case CalleVioRecordId.Parameters ' Header
                        mHeaderInfo("Name") = reader.RetrieveNextString
                        mHeaderInfo("Version") = reader.RetrieveNextString
                        mHeaderInfo("Author") = reader.RetrieveNextString
                        mHeaderInfo("About") = reader.RetrieveNextString
                        ' This value is read only to advance the reader and is discarded.
                        reader.RetrieveNextBoolean()
                        mStartSymbol = reader.RetrieveNextInteger()
                    Case CalleVioRecordId.TableCounts ' Table counts
                        ' ReDim takes the upper bound, so n - 1 gives exactly n slots. A count of
                        ' 0 gives an empty array.
                        ReDim mSymbols(reader.RetrieveNextInteger() - 1)
                        ' Skipped values in this record are read only to keep the reader aligned.
                        reader.RetrieveNextInteger()
                        ReDim mRules(reader.RetrieveNextInteger() - 1)
                        reader.RetrieveNext()
                        ReDim mLRTables(reader.RetrieveNextInteger() - 1)
                        mTablesLoading = True
                    Case CalleVioRecordId.Initial ' Initial states
                        reader.RetrieveNextInteger()
                        mInitialLRState = reader.RetrieveNextInteger()
                    Case CalleVioRecordId.Symbols ' Symbols
                        Dim tableIndex As Short = reader.RetrieveNextShort
                        Dim symbolName As String = reader.RetrieveNextString
                        Dim symbolType As CalleVioSymbolType = CType(reader.RetrieveNextInteger, CalleVioSymbolType)
                        Dim newSymbol As CalleVioSymbol = New CalleVioSymbol(tableIndex, symbolName, symbolType)
                        AddSymbol(newSymbol)
                    Case CalleVioRecordId.CharSets ' Character sets
                        ' Character sets and DFA states are read and dropped, because tokens come
                        ' from the BxTokenQueue rather than from these tables.
                        reader.RetrieveNextShort()
                        reader.RetrieveNextString()
                    Case CalleVioRecordId.Rules ' Rules
                        Dim ruleTableIndex As Short = reader.RetrieveNextShort
                        Dim left As CalleVioSymbol = mSymbols(reader.RetrieveNextInteger)
                        Dim newRule As CalleVioRule = New CalleVioRule(ruleTableIndex, left)
                        reader.RetrieveNext()
                        Dim symbolIndex As Object = reader.RetrieveNext()
                        ' The right-hand side ends when RetrieveNext returns Nothing, so an empty
                        ' rule has no symbols.
                        While symbolIndex IsNot Nothing
                            newRule.RightSide.Add(mSymbols(CInt(symbolIndex)))
                            symbolIndex = reader.RetrieveNext
                        End While
                        AddRule(newRule)
                    Case CalleVioRecordId.DFAStates ' DFA states
                        reader.RetrieveNextShort()
                        If reader.RetrieveNextBoolean Then
                            reader.RetrieveNext()
                        Else
                            reader.RetrieveNext()
                        End If
                        reader.RetrieveNext()

                        ' Consumes the rest of the record so the next MoveNext starts at a fresh
                        ' record.
                        While Not reader.RetrieveDone()
                            reader.RetrieveNext()
                        End While
                    Case CalleVioRecordId.LRTables ' LR tables
                        Dim lr As BxLRActionTable = New BxLRActionTable
                        Dim lrIndex As Short = reader.RetrieveNextShort
                        reader.RetrieveNext()
                        While Not reader.RetrieveDone()
                            Dim symbolIndex As Short = reader.RetrieveNextShort
                            Dim actionType As CalleVioAction = CType(reader.RetrieveNextInteger, CalleVioAction)
                            Dim targetIndex As Short = reader.RetrieveNextShort
                            ' Extra (unused) 
                            reader.RetrieveNext()
                            Dim lrAction As CalleVioLRAction = New CalleVioLRAction(mSymbols(symbolIndex), actionType, targetIndex)
                            ' Actions are keyed by the symbol's TableIndex. FillLRParseAction and
                            ' Reduce look them up the same way.
                            lr.Add(mSymbols(symbolIndex).TableIndex, lrAction)
                        End While
                        AddLRTable(lrIndex, lr)
                    Case CalleVioRecordId.Comment ' Comment
                        Console.WriteLine("# Comment")
                    Case Else
                        ' Unknown record codes stop loading instead of being skipped.
                        Throw New CalleVioException("Invalid record")
                End Select

            End While
            Finally
                reader.Close()
            End Try
        End Sub

#Region "follow"


        ''' <summary>
        ''' Resets the parser state and the scopes of the known type names.
        ''' </summary>
        Private Sub BeginReduction()
            ' Resets everything from a previous parse so one instance can parse several inputs in
            ' turn.
            mReductionPending = False
            mCurrentLRTable = mInitialLRState
            mTokenStream.Clear()
            mInputTokens.Clear()
            mAnalyseStack.Clear()
            mScopedIdentifiers.Clear()
            ' The file-scope list ensures Peek in Reduce and the scope check in GetAtomicToken
            ' always find a list.
            mScopedIdentifiers.Push(New List(Of String))
        End Sub

        ''' <summary>
        ''' Pushes the first symbol on the stack
        ''' </summary>
        Private Sub CreateRoot()
            Dim parseToken As CalleVioToken = New CalleVioToken
            ' The bottom token carries the initial state. A goto after reducing down to the bottom
            ' then looks up that state.
            parseToken.State = mInitialLRState
            parseToken.SetParent(mSymbols(mStartSymbol))
            mAnalyseStack.Push(parseToken)
        End Sub

        Private Function FillLRParseAction() As ParseMessage
            Dim nextParseAction As CalleVioLRAction
            Dim guardCount As Int32 = 0

            ' Increment counter to prevent applications from locking up
            guardCount = guardCount + 1

            If guardCount = 20 Then
                Return ParseMessage.SyntaxError
            End If

            ' Reading happens lazily. One token is fetched, and the next call retries the lookup
            ' with it as lookahead.
            If mTokenStream.Count = 0 Then
                ' Stream contains no tokens...
                Return ParseMessage.ReadToken
            End If

            Dim input As CalleVioToken = mTokenStream.Peek
            Dim result As ParseMessage = ParseMessage.InternalError
            Dim currentTable As BxLRActionTable

            currentTable = mLRTables(mCurrentLRTable)
            Try
                ' A missing entry throws KeyNotFoundException. This is how a token with no action
                ' in this state becomes a syntax error.
                nextParseAction = currentTable(input.TableIndex)
                ' Increment counter to prevent applications from locking up
                guardCount = guardCount + 1

                If guardCount = 20 Then
                    Return ParseMessage.SyntaxError
                End If

                mReductionPending = False

                mInputTokens.Clear()

                Select Case nextParseAction.Action
                    Case CalleVioAction.Reduce
                        Try
                            ' A reduction does not consume the lookahead. It stays in mTokenStream
                            ' and is looked up again in the goto state on the next call.
                            result = Reduce(mRules(nextParseAction.Value))
                        Catch

                            ' Catched exceptions from reductions:
                            BxCompiler.AddError(BxErrorID.SyntaxError, mCurrentToken)

                            ' Any exception from a reduction is reported against the last real
                            ' token read, not rethrown.
                            result = ParseMessage.SyntaxError

                        End Try


                    Case CalleVioAction.Accept
                        ' Setting this flag makes CurrentReduction return the finished tree.
                        mReductionPending = True
                        result = ParseMessage.Accept
                    Case CalleVioAction.Shift
                        ' Only the target state is stored here. PrepareShift moves the token to
                        ' the analyse stack and makes that state current.
                        input.State = nextParseAction.Value
                        result = ParseMessage.Shift
                End Select

            Catch ex As KeyNotFoundException
                BxCompiler.AddError(BxErrorID.SyntaxError, mCurrentToken)
                Return ParseMessage.SyntaxError
            End Try

            Return result
        End Function


        Private Function Reduce(ByVal p_rule As CalleVioRule) As ParseMessage
            Dim head As CalleVioToken

            Dim index As Integer
            Dim result As ParseMessage
            Dim reduction As CalleVioReduction

            ' A rule whose only right-hand symbol is a nonterminal reuses the popped token,
            ' relabelled with the left side, instead of adding a tree node.
            If (mTrimReductions) AndAlso (p_rule.RightSide.Count = 1) AndAlso _
                (p_rule.RightSide(0).Kind = CalleVioSymbolType.NonTerminal) Then
                ' This rule consists of a single nonterminal and can be trimmed from the tree.
                head = mAnalyseStack.Pop
                head.SetParent(p_rule.LeftSide)
                result = ParseMessage.ReduceEliminated

            Else
                ' Create a new Reduction
                reduction = New CalleVioReduction(p_rule)

                ' Assign the reduction to a new Head
                mAnalyseStack.PopTokensInto(reduction, p_rule.RightSide.Count)

                head = New CalleVioToken
                head.Reduction = reduction
                head.SetParent(p_rule.LeftSide)

                mReductionPending = True
                result = ParseMessage.ReduceNormal

            End If

            ' After popping, the state of the token now on top selects the goto for the rule's
            ' left side.
            index = mAnalyseStack.Peek.State

            Dim gotoAction As CalleVioLRAction

            Try
                gotoAction = mLRTables(index)(p_rule.LeftSide.TableIndex)
                ' Assign the state of the new head
                mCurrentLRTable = gotoAction.Value
                head.State = mCurrentLRTable

                ' Push the head
                mAnalyseStack.Push(head)

                ' After these rules, typedef names are added to the innermost scope before the
                ' next token is read.
                Select Case head.Reduction.ReducedRule.TableIndex
                    Case RuleConstants.Rule_Declaration_Semi, RuleConstants.Rule_Declaration_Semi2, RuleConstants.Rule_Declaration_Semi3
                        Dim astnodes As ReadOnlyCollection(Of BxAstDeclaration)
                        astnodes = BxAstHilfsfunktionen.GetAllDeclarations(head.Reduction)
                        For Each n As BxAstNode In astnodes
                            Dim l As List(Of String)
                            Dim decl As BxAstDeclaration = TryCast(n, BxAstDeclaration)
                            If decl IsNot Nothing AndAlso decl.IsTypedef Then
                                l = mScopedIdentifiers.Peek()
                                l.Add(decl.Name)
                            End If
                            ' Lookahead tokens already read may have been classified before the
                            ' typedef was known, so they are checked again.
                            If mTokenStream.Count > 0 Then
                                Dim newStack As Stack(Of CalleVioToken)
                                newStack = New Stack(Of CalleVioToken)
                                Dim tkn As CalleVioToken
                                ' For evaluates its bounds once, so popping inside the loop still
                                ' visits every token.
                                For i As Integer = 0 To mTokenStream.Count - 1
                                    tkn = mTokenStream.Pop
                                    If tkn.Kind = CalleVioSymbolType.Terminal AndAlso _
                                    m_IstNichtStandardIdentifier(tkn.BxToken.Text) Then
                                        Dim nt As CalleVioToken
                                        ' Known typedef names get table index 92 instead of the
                                        ' index 73 used for ordinary identifiers, so the grammar
                                        ' can tell them apart.
                                        nt = New CalleVioToken(92, "Idt", CalleVioSymbolType.Terminal)
                                        nt.SetBxToken(tkn.BxToken)
                                        tkn = nt
                                    End If
                                    newStack.Push(tkn)
                                Next
                                ' Popping into newStack and back restores the original order. For
                                ' example, top-first A, B goes into newStack with B on top, and A
                                ' ends up on top again.
                                For i As Integer = 0 To newStack.Count - 1
                                    mTokenStream.Push(newStack.Pop)
                                Next
                            End If
                        Next
                End Select
            Catch ex As KeyNotFoundException
            End Try

            Return result
        End Function

        Private Function GetAtomicToken() As CalleVioToken
            Dim res As CalleVioToken = m_TokenizationHelper.GetNextParserToken()
            ' The end token is returned before scope handling. mCurrentToken therefore
            ' keeps the last real token for error positions.
            If res.Kind = CalleVioSymbolType.End Then
                Return res
            End If
            mCurrentToken = res.BxToken
            ' Wenn gerade ein öffnender Block beginnt, eiröffnen wir einen neuen "Scope",
            ' ansonsten müssen wir dort die Typedef vergessende (scoping) typedefs entfernen.
            If mCurrentToken.IsOpeningBlock() Then
                mScopedIdentifiers.Push(New List(Of String))
            ElseIf mCurrentToken.IsClosingBlock AndAlso _
            mScopedIdentifiers.Count > 1 Then
                mScopedIdentifiers.Pop()
            End If

            ' Only the text is compared, so the check applies to whatever token carries a known
            ' name.
            If m_IstNichtStandardIdentifier(mCurrentToken.Text) Then
                Dim newToken As New CalleVioToken(92, "Idt", CalleVioSymbolType.Terminal)
                newToken.SetBxToken(res.BxToken)
                res = newToken
            End If
            Return res

        End Function

        Private Function m_IstNichtStandardIdentifier(ByVal p_TokenText As String) As Boolean
            ' Any match in any open scope counts, so the order of the search does not change the
            ' result. With no names recorded it returns False.
            Dim lst() As List(Of String) = mScopedIdentifiers.ToArray
            For i As Integer = lst.Length - 1 To 0 Step -1
                If lst(i).Contains(p_TokenText) Then Return True
            Next
            Return False
        End Function

#End Region

#Region "Public functions"

        ''' <summary>
        ''' Runs the core LALR parsing engine using a passed input string. Tables must have been loaded
        ''' before this function is called.
        ''' </summary>
        ''' <param name="input">String to parse</param>
        Public Function CreateParseTree(ByVal input As BxTokenQueue) As CalleVioReduction
            If input Is Nothing Then
                Throw New ArgumentNullException("Input cannot be null")
            End If

            BeginReduction()
            ' A new helper per call, so each parse starts at the head of its own queue.
            m_TokenizationHelper = New TokenizationHelper(input)
            CreateRoot()

            mAccepted = False
            Do
                ' The loop ends only when a handler sets mAccepted: on Accept, SyntaxError or
                ' InternalError.
                mMessagePrepare.Item(FillLRParseAction()).Invoke()
            Loop Until mAccepted
            ' Syntax errors are recorded in the compiler's error list instead of being thrown.
            ' Callers must check that list as well as the returned value.
            Return CurrentReduction
        End Function
#End Region

#Region "Parsing logic"

        Private Sub PrepareSyntaxError()
            mAccepted = True
        End Sub

        Private Sub PrepareAccept()
            mAccepted = True
        End Sub

        Private Sub PrepareReadToken()
            ' Get the next token from the current input
            ' and adds it to the token stream
            Dim nextToken As CalleVioToken = GetAtomicToken()

            If nextToken Is Nothing Then
                Throw New CalleVioException("Not token")
            End If


            ' A whitespace token is not expected here
            If nextToken.Kind = CalleVioSymbolType.Whitespace Then
                Throw New CalleVioException("Whitespace not expected")
            End If

            ' The token is pushed onto the stream
            mTokenStream.Push(nextToken)
        End Sub

        Private Sub PrepareInternalError()
            mAccepted = True
        End Sub


        ''' <summary>
        ''' Moves the next token of the token stream onto the analyse stack
        ''' </summary>
        Private Sub PrepareShift()
            Dim current As CalleVioToken

            current = mTokenStream.Pop

            mCurrentLRTable = current.State

            mAnalyseStack.Push(current)
        End Sub

        ''' <summary>
        ''' The reduction itself is done in FillLRParseAction. These handlers exist so the dispatch
        ''' lookup finds a key.
        ''' </summary>
        Private Sub PrepareReduceNormal()
        End Sub


        Private Sub PrepareReduceEliminated()
        End Sub

#End Region

        Private Class TokenizationHelper
            Private mTokenQueue As BxTokenQueue
            Private mKeywords As BxTokenKeywords
            Private mPunctuation As BxTokenPunctuation

            Private Function ConvertToken(ByVal p_Token As BxToken) As CalleVioToken
                If p_Token Is Nothing Then
                    Throw New ArgumentNullException("Token cannot be null.")
                End If

                Dim res As CalleVioToken = New CalleVioToken
                ' Wenn es sich um das ende handelt, erzegen wir direkt ein Ende
                If p_Token Is BxToken.EofToken Then
                    res = New CalleVioToken(0, "End", CalleVioSymbolType.End)
                ElseIf p_Token.ID = BxTokenID.Identifer Then
                    res = New CalleVioToken(73, "Idt", CalleVioSymbolType.Terminal)
                ElseIf p_Token.ID = BxTokenID.CharacterConstant Then
                    ' Character and numeric constants share table index 60, so the grammar does
                    ' not distinguish them.
                    res = New CalleVioToken(60, "ConstantCharacter", CalleVioSymbolType.Terminal)
                ElseIf p_Token.ID = BxTokenID.Keyword Then
                    Dim ps As CalleVioSymbol = mKeywords(p_Token.Text)
                    res = New CalleVioToken(ps.TableIndex, ps.Name, ps.Kind)
                ElseIf p_Token.ID = BxTokenID.Punctuation Then
                    If Not mPunctuation.ContainsKey(p_Token.Text) Then
                        If Not String.IsNullOrEmpty(p_Token.Text) AndAlso _
                           p_Token.Text = "##" Then

                            ' "##" outside a preprocessor context gets its own error instead of a
                            ' general syntax error.
                            BxCompiler.AddError(BxErrorID.InvalidUseOfPreprocessorSharpSharpOperator, p_Token)
                        Else
                            BxCompiler.AddError(BxErrorID.SyntaxError, p_Token)
                        End If
                    Else
                        Dim ps As CalleVioSymbol = mPunctuation(p_Token.Text)
                        res = New CalleVioToken(ps.TableIndex, ps.Name, ps.Kind)
                    End If
                ElseIf p_Token.ID = BxTokenID.Constant Then
                    res = New CalleVioToken(60, "ConstantNumeric", CalleVioSymbolType.Terminal)
                ElseIf p_Token.ID = BxTokenID.StringLiteral Then
                    res = New CalleVioToken(88, "StringText", CalleVioSymbolType.Terminal)
                ElseIf p_Token.ID = BxTokenID.Other Then
                    BxCompiler.Singleton.ErrorList.Add(BxErrorID.CharacterNotReconginizedInTextmode, p_Token, BxErrorType.Error)
                    ' An unrecognised character is reported, then treated as an identifier so
                    ' parsing can continue.
                    res = New CalleVioToken(73, "Idt", CalleVioSymbolType.Terminal)
                End If

                ' Each parser token keeps its source token, which supplies the position for error
                ' reports.
                res.SetBxToken(p_Token)

                Return res
            End Function

            ''' <summary>
            ''' Eine Funktion, die das atomare Symbol des vorderen Tokens holt und zurückgibt
            ''' </summary>
            Public Function GetNextParserToken() As CalleVioToken
                Dim res As CalleVioToken = Nothing

                If mTokenQueue.Count > 0 Then
                    Dim head As BxToken = mTokenQueue.Dequeue
                    res = ConvertToken(head)
                Else
                    ' An empty queue yields an end token on every call, so the parser never runs
                    ' out of input.
                    res = New CalleVioToken(0, "End", CalleVioSymbolType.End)
                End If
                Return res
            End Function

            Public Sub New(ByVal p_queue As BxTokenQueue)
                MyBase.New()
                mTokenQueue = p_queue
                mKeywords = New BxTokenKeywords
                mPunctuation = New BxTokenPunctuation
            End Sub
        End Class


        Private mTablesLoading As Boolean
        Private m_TokenizationHelper As TokenizationHelper
    End Class


End Namespace
