Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Bridalio.Parser
Imports Bridalio.Shared.Text
Imports BitDefinitions
Imports DataDefinitions
Imports DetailedErrors
Imports IdataDefinitions
Imports InternalErrors
Imports LabelDefinitions
Imports ParseLimits
Imports XdataDefinitions

Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Drives the LALR engine over the preprocessor's output. Each token and each reduced rule
    ''' returns a value that is stored in the token's UserObject, and parent rules read their
    ''' children's values from Tokens(i).UserObject.
    ''' </summary>
    Public Class BxMCS51Parser


#Region "Private variables"

        Private _parser As LALRParser
        Private _bitDefinitionAction As BitDefinitionAction
        Private _dataDefinitionAction As DataDefinitionAction
        Private _labelDefinitionAction As LabelDefinitionAction
        Private _idataDefinitionAction As IdataDefinitionAction
        Private _xdataDefinitionAction As XdataDefinitionAction
        Private _errorList As BxAssemblerErrorList

#End Region

        Friend LabelPositions As Dictionary(Of String, BxRawTextPosition)


#Region "Public properties"

        ''' <summary>
        ''' hold the information about the changed cycletime for a certain command
        ''' </summary>
        Private _overwrittenCycles As Dictionary(Of Integer, Integer)

        Public ReadOnly Property PreOutput As PreprocessorOutput

        Public ReadOnly Property OverwrittenCycleTimes As Dictionary(Of Integer, Integer)
            Get
                Return _overwrittenCycles
            End Get
        End Property


        Public ReadOnly Property SymbolTable As Hashtable

        Public ReadOnly Property ErrorList As BxAssemblerErrorList
            Get
                Return _errorList
            End Get
        End Property

#End Region

        Private _mainFilePath As String

#Region "Parser event handling, CGT reading, Start-Symbol and -method definitions"

        Private _graphicTokens As Collection(Of NonterminalToken)

        ''' <summary>
        ''' The symbol table ignores case, so a symbol defined as "Port" is found as "PORT". The
        ''' parser must exist before the definition actions, because they receive this instance.
        ''' </summary>
        Sub New(thePreOutput As PreprocessorOutput)
            _graphicTokens = New Collection(Of NonterminalToken)()
            _PreOutput = thePreOutput
            _SymbolTable = New Hashtable(StringComparer.InvariantCultureIgnoreCase)

            ' Open the CGT stream from ressource
            CreateParser()

            ' set the additional handler
            _bitDefinitionAction = New BitDefinitionAction(Me)
            _dataDefinitionAction = New DataDefinitionAction(Me)
            _labelDefinitionAction = New LabelDefinitionAction(Me)
            _idataDefinitionAction = New IdataDefinitionAction(Me)
            _xdataDefinitionAction = New XdataDefinitionAction(Me)
        End Sub

        Private Sub CreateParser()
            ' The rule and symbol ids matched in e_Reduce and e_TokenRead belong to the grammar
            ' compiled into this resource. Recompiling the grammar can renumber them, so both
            ' Select blocks must be checked after any grammar change.
            Dim s As New MemoryStream(My.Resources.Grammatik_v1_3a, False)
            Dim r As New CGTReader(s)

            ' bind the parser engine onto this object
            _parser = r.CreateNewParser(PreOutput)

            ' close the stream
            s.Close()

            ' setup parsing
            _parser.TrimReductions = False
            _parser.StoreTokens = LALRParser.StoreTokensMode.NoUserObject

            ' register event handlers
            AddHandler _parser.OnReduce, AddressOf Parser_Reduce
            AddHandler _parser.OnTokenRead, AddressOf Parser_TokenRead
            AddHandler _parser.OnAccept, AddressOf Parser_Accept
            AddHandler _parser.OnTokenError, AddressOf Parser_TokenError
            AddHandler _parser.OnParseError, AddressOf Parser_ParseError
        End Sub

        ''' <summary>
        ''' Parse the stream according to the programm(see Ctor)
        ''' </summary>
        Public Function Parse() As ParserOutput
            ' All per-parse state is reset here so that Parse can be called again on the same
            ' instance. Labels are keyed without regard to case.
            _overwrittenCycles = New Dictionary(Of Integer, Integer)
            LabelPositions = New Dictionary(Of String, BxRawTextPosition)(StringComparer.InvariantCultureIgnoreCase)

            _SymbolTable.Clear()

            ' Errors are appended to the preprocessor's list, so the caller sees preprocessor and
            ' parser errors in one list.
            _errorList = PreOutput.Errorlist
            _graphicTokens.Clear()

            If PreOutput Is Nothing Then
                Debugger.Break()
            ElseIf PreOutput.MainFilePath Is Nothing Then
                Debugger.Break()
            ElseIf PreOutput.Source Is Nothing Then
                Debugger.Break()
            End If

            _parser.Parse(PreOutput.MainFilePath, PreOutput.Source)

            Return New ParserOutput(PreOutput.MainFilePath, Me.ErrorList, Me.SymbolTable, _graphicTokens, PreOutput.Source, LabelPositions, _overwrittenCycles, Me.PreOutput)
        End Function

        Private Sub Parser_TokenRead(sender As LALRParser, args As TokenReadEventArgs)
            args.Token.UserObject = e_TokenRead(args.Token)
        End Sub

        Private Sub Parser_Reduce(sender As LALRParser, args As ReduceEventArgs)
            args.Token.UserObject = e_Reduce(args.Token)
        End Sub

        Private Sub Parser_Accept(sender As LALRParser, args As AcceptEventArgs)
        End Sub

        Private Sub Parser_TokenError(sender As LALRParser, args As TokenErrorEventArgs)
            ' Errors are reported against the original file and line set by source-line
            ' directives, not against the line in the preprocessed text.
            Dim line As Integer = args.Token.Location.OriginalLineNumber
            Dim errStr As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000
            ErrorList.Add(args.Token.Location.OriginalFilePath, line, args.Token.Location.ColumnNr, errStr)
        End Sub

        Private Sub Parser_ParseError(sender As LALRParser, args As ParseErrorEventArgs)
            Dim file As String = args.UnexpectedToken.Location.OriginalFilePath
            Dim line As Integer = args.UnexpectedToken.Location.LineNr
            line = args.UnexpectedToken.Location.OriginalLineNumber
            Dim errStr As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError000
            ErrorList.Add(file, line, args.UnexpectedToken.Location.ColumnNr, errStr)
        End Sub

#End Region


        ''' <summary>
        ''' The returned object becomes the nonterminal's UserObject. Returning Nothing means the
        ''' parent rule gets no value from this child.
        ''' </summary>
        Private Function e_Reduce(nonterminal As NonterminalToken) As Object
            ' step 1: fetch the right handler
            Select Case nonterminal.Rule.Id
                Case RuleConstants.Rule_Definition_Identifier_Equ
                    _labelDefinitionAction.Execute(nonterminal)
                    Return Nothing
                Case RuleConstants.Rule_Definition_Identifier_Bit
                    _bitDefinitionAction.Execute(nonterminal)
                    Return Nothing
                Case RuleConstants.Rule_Definition_Identifier_Data
                    _dataDefinitionAction.Execute(nonterminal)
                    Return Nothing
                Case RuleConstants.Rule_Definition_Identifier_Xdata
                    _xdataDefinitionAction.Execute(nonterminal)
                    Return Nothing
                Case RuleConstants.Rule_Definition_Identifier_Idata
                    _idataDefinitionAction.Execute(nonterminal)
                    Return Nothing

                Case RuleConstants.Rule_Definition_Identifier_Set
                    Return Nothing

                Case RuleConstants.Rule_Program
                    ' The statement nonterminal under this rule is collected in reduction order
                    ' for the ParserOutput.
                    _graphicTokens.Add(DirectCast(nonterminal.Tokens(0), NonterminalToken))      ' stmts bubble up
                    Return Nothing
                Case RuleConstants.Rule_Program2
                    _graphicTokens.Add(DirectCast(nonterminal.Tokens(0), NonterminalToken))      ' stmts bubble up
                    Return Nothing
                Case RuleConstants.Rule_Program3
                    Return Nothing

                Case RuleConstants.Rule_Nl_Newline
                    Return DirectCast(nonterminal.Tokens(0), TerminalToken).Location.ColumnNr
                Case RuleConstants.Rule_Compareop_Eq
                    Return CompOperator.Equal
                Case RuleConstants.Rule_Compareop_Ltgt
                    Return CompOperator.NotEqual
                Case RuleConstants.Rule_Compareop_Lt
                    Return CompOperator.LessThan
                Case RuleConstants.Rule_Compareop_Gt
                    Return CompOperator.GreaterThan
                Case RuleConstants.Rule_Compareop_Gteq
                    Return CompOperator.GreaterEqual
                Case RuleConstants.Rule_Compareop_Lteq
                    Return CompOperator.LessEqual
                Case RuleConstants.Rule_Label_Labeldef, RuleConstants.Rule_Label_Lparan_Rparancolon
                    Return Nothing

                Case RuleConstants.Rule_Number_Intnumber, RuleConstants.Rule_Number_Hexnumber, RuleConstants.Rule_Number_Octnumber, RuleConstants.Rule_Number_Binnumber
                    Dim loc As Location = nonterminal.GetFirstLocation()
                    ' Tokens(0) holds the Integer produced in e_TokenRead for a hex, decimal,
                    ' binary or octal literal. If that value is Nothing, CInt yields 0.
                    Dim i As Integer = CInt(nonterminal.Tokens(0).UserObject)
                    Return New ExpressionValue(ExpressionType.Constant, i, [String].Empty, nonterminal)

                Case RuleConstants.Rule_Identifier_Identifier
                    Dim c As String = CStr(nonterminal.Tokens(0).UserObject)
                    Dim t As TerminalToken = TryCast(nonterminal.Tokens(0), TerminalToken)
                    If t IsNot Nothing Then
                        Dim Loc As Location = t.Location
                        ' Only the first position seen for a label is kept. Later uses, or
                        ' differently cased spellings, do not move it.
                        If Not LabelPositions.ContainsKey(c) Then
                            LabelPositions.Add(c, New BxRawTextPosition(t.Location.OriginalFilePath, t.Location.OriginalLineNumber, t.Location.ColumnNr))
                        End If
                    End If
                    Return nonterminal.Tokens(0).UserObject

                Case RuleConstants.Rule_Register_R0 To RuleConstants.Rule_Register_R7
                    Dim index As Integer
                    Dim t As TerminalToken = nonterminal.GetFirstTerminalToken()
                    ' The register name comes from the rule id. For example, rule 30 gives 30 - 27
                    ' = 3, so "R3".
                    index = nonterminal.Rule.Id - RuleConstants.Rule_Register_R0
                    ' The terminal's symbol name must match an ExpressionType member name exactly.
                    ' Otherwise Enum.Parse throws an ArgumentException.
                    Return New ExpressionValue(CType([Enum].Parse(GetType(ExpressionType), DirectCast(nonterminal.Tokens(0), TerminalToken).Symbol.Name), ExpressionType), 0, "R" + CStr(index), nonterminal)

                Case RuleConstants.Rule_Aregister_Ar0 To RuleConstants.Rule_Aregister_Ar7
                    ' Works the same way as the register rules. For example, rule 37 gives "SFR2".
                    Dim index As Integer = nonterminal.Rule.Id - RuleConstants.Rule_Aregister_Ar0
                    Return New ExpressionValue(CType([Enum].Parse(GetType(ExpressionType), DirectCast(nonterminal.Tokens(0), TerminalToken).Symbol.Name), ExpressionType), 0, "SFR" + CStr(index), nonterminal)

                Case RuleConstants.Rule_Indirect_Atr0
                    Return New ExpressionValue(ExpressionType.AtR0, 0, "@R0", nonterminal)
                Case RuleConstants.Rule_Indirect_Atr1
                    Return New ExpressionValue(ExpressionType.AtR1, 0, "@R1", nonterminal)

                    ' Ignore all other nonterminals/rules
                Case 45 To 85, 87 To 93, 95 To 101, 103
                    Return Nothing

                Case RuleConstants.Rule_Dwcont
                    Return New Byte() {}

                Case 105 To 109
                    Return Nothing

                Case RuleConstants.Rule_Pseudoinstruction___cycle_time_Eq
                    ' overwrite cycle times
                    Dim start As ExpressionValue = TryCast(nonterminal.Tokens(1).UserObject, ExpressionValue)
                    Dim count As ExpressionValue = TryCast(nonterminal.Tokens(3).UserObject, ExpressionValue)

                    ' A cycle override applies only when both operands are plain constants, the
                    ' start fits in a byte (0..255) and the count is positive. Anything else is
                    ' dropped without an error. A later override for the same start replaces the
                    ' earlier one.
                    If start IsNot Nothing AndAlso count IsNot Nothing AndAlso
                        start.Typ = ExpressionType.Constant AndAlso count.Typ = ExpressionType.Constant Then
                        Dim Start_ As Integer = start.Value
                        Dim Count_ As Integer = count.Value
                        If Start_ >= 0 AndAlso Start_ <= 255 AndAlso Count_ > 0 Then

                            If _overwrittenCycles.ContainsKey(Start_) Then
                                ' overwrite
                                _overwrittenCycles(Start_) = Count_
                            Else
                                _overwrittenCycles.Add(Start_, Count_)
                            End If
                        End If
                    End If

                    Return Nothing

                Case 113 To 118, 120, 122, 123, 125 To 135, 142, 145, 146
                    Return Nothing

                Case RuleConstants.Rule_Expression
                    Dim bitValue As ExpressionValue = TryCast(nonterminal.Tokens(0).UserObject, ExpressionValue)
                    If bitValue IsNot Nothing Then
                        String.IsNullOrEmpty(bitValue.PostExpression)
                    End If
                    Return nonterminal.Tokens(0).UserObject

                Case RuleConstants.Rule_Expression_Dot
                    Dim column As Integer
                    Dim file As String
                    Dim line As Integer
                    ' Errors are reported at Tokens(1), the token between the two operands.
                    Dim bitToken As TerminalToken = DirectCast(nonterminal.Tokens(1), TerminalToken)
                    file = bitToken.Location.OriginalFilePath
                    line = bitToken.Location.OriginalLineNumber
                    column = bitToken.Location.ColumnNr
                    Try
                        Return Expression.EvaluateBitExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                    Catch ex As DetailedException
                        Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                        _errorList.Add(file, line, column, Errortext)
                        Return New ExpressionValue(ExpressionType.BIT, 0, ResourceStrings.StringTable.GetString(15558), nonterminal)
                    Catch ex As InternalParseException
                        Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError021
                        _errorList.Add(file, line, column, Errortext)
                        Return New ExpressionValue(ExpressionType.BIT, 0, ResourceStrings.StringTable.GetString(15564), nonterminal)
                    Catch ex As ArgumentException
                        Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError013
                        _errorList.Add(file, line, column, Errortext)
                        Return New ExpressionValue(ExpressionType.BIT, 0, ResourceStrings.StringTable.GetString(15570), nonterminal)
                    End Try

                Case RuleConstants.Rule_Bitexp_Or
                    Return Expression.EvaluateOrExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Bitexp_Orelse
                    Return Expression.EvaluateOrExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Bitexp_Xor
                    Return Expression.EvaluateXorExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Bitexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Andexp_And
                    Return Expression.EvaluateAndExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Andexp_Andalso
                    Return Expression.EvaluateAndExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Andexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Notexp_Not
                    Return Expression.EvaluateNotExpression(DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Notexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Shiftexp_Ltlt
                    Return Expression.EvaluateLShiftExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Shiftexp_Gtgt
                    Return Expression.EvaluateRShiftExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Shiftexp
                    Return nonterminal.Tokens(0).UserObject

                Case RuleConstants.Rule_Concatexp_Amp
                    Return Expression.EvaluateConcatExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))

                    ' Plus/Minus/Mod round up containing nonterminals... bubble up
                Case RuleConstants.Rule_Concatexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Addexp
                    ' Tokens(1) is the operator nonterminal. Rule 166 selects addition, and any
                    ' other rule selects subtraction.
                    Dim isPlus As Boolean = DirectCast(nonterminal.Tokens(1), NonterminalToken).Rule.Id = RuleConstants.Rule_Addop_Plus
                    If isPlus Then
                        Try
                            Dim l As Location = nonterminal.GetFirstLocation()

                            Dim v1 As ExpressionValue = DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue)
                            Dim v2 As ExpressionValue = DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue)
                            Return Expression.EvaluatePlusExpression(v1, v2)
                        Catch ex As DetailedException
                            Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                            Dim t1 As TerminalToken = DirectCast(nonterminal.Tokens(1), NonterminalToken).GetFirstTerminalToken()
                            Me.ErrorList.Add(t1.Location.OriginalFilePath, t1.Location.OriginalLineNumber, t1.Location.ColumnNr, Errortext)
                            Return New ExpressionValue(ExpressionType.Constant, 1, "+Parser error", nonterminal)
                        End Try
                    Else
                        Try
                            Return Expression.EvaluateMinusExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                        Catch ex As ArgumentNullException
                            Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                            Dim t2 As TerminalToken = DirectCast(nonterminal.Tokens(1), NonterminalToken).GetFirstTerminalToken()
                            Me.ErrorList.Add(t2.Location.OriginalFilePath, t2.Location.OriginalLineNumber, t2.Location.OriginalColumnNumber, Errortext)
                            Return New ExpressionValue(ExpressionType.Constant, 1, "-Parser error", nonterminal)
                        End Try
                    End If
                Case RuleConstants.Rule_Addexp2
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Modulusexp_Mod
                    Return Expression.EvaluateModExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Modulusexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Multexp_Times
                    Return Expression.EvaluateMultExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Multexp_Div
                    Try
                        Return Expression.EvaluateDivExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                    Catch ex As ArithmeticException
                        Dim TT1 As TerminalToken = DirectCast(nonterminal.Tokens(1), TerminalToken)
                        Dim File As String = TT1.Location.OriginalFilePath
                        Dim Line As Integer = TT1.Location.OriginalLineNumber
                        Dim Col As Integer = TT1.Location.ColumnNr
                        Dim Errortext As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError018
                        Me.ErrorList.Add(File, Line, Col, Errortext)
                        Return New ExpressionValue(ExpressionType.Constant, 1, "Dividebyzero error", nonterminal)
                    End Try
                Case RuleConstants.Rule_Multexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Lowhighexp_Low
                    Return Expression.EvaluateUnaryLowExpression(DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Lowhighexp_High
                    Return Expression.EvaluateUnaryHighExpression(DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Lowhighexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Negateexp_Minus
                    Return Expression.EvaluateNegateExpression(DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue))

                Case RuleConstants.Rule_Negateexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Powerexp_Caret
                    Return Expression.EvaluatePowerExpression(DirectCast(nonterminal.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Powerexp
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Value_Lparan_Rparan
                    Return Expression.EvaluateParenthesizedExpression(DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue))
                Case RuleConstants.Rule_Value
                    Return nonterminal.Tokens(0).UserObject

                Case RuleConstants.Rule_Value_True
                    Dim column As Integer
                    Dim file As String
                    Dim line As Integer
                    Dim t As TerminalToken = DirectCast(nonterminal.Tokens(0), TerminalToken)
                    file = t.Location.OriginalFilePath
                    line = t.Location.OriginalLineNumber
                    column = t.Location.ColumnNr
                    ' True is -1 (all bits set) and false is 0.
                    Return New ExpressionValue(ExpressionType.Bool, -1, t.Text, nonterminal)

                Case RuleConstants.Rule_Value_False
                    Dim column As Integer
                    Dim file As String
                    Dim line As Integer
                    Dim t As TerminalToken = DirectCast(nonterminal.Tokens(0), TerminalToken)
                    file = t.Location.OriginalFilePath
                    line = t.Location.OriginalLineNumber
                    column = t.Location.ColumnNr
                    Return New ExpressionValue(ExpressionType.Bool, 0, t.Text, nonterminal)

                Case RuleConstants.Rule_Value_A
                    Dim column As Integer
                    Dim file As String
                    Dim line As Integer
                    Dim t As TerminalToken = DirectCast(nonterminal.Tokens(0), TerminalToken)
                    file = t.Location.OriginalFilePath
                    line = t.Location.OriginalLineNumber
                    column = t.Location.ColumnNr
                    Return New ExpressionValue(ExpressionType.Accu, &HE0, t.Text, nonterminal)

                Case RuleConstants.Rule_Value2
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Value3
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Value4
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Value_C
                    Return nonterminal.Tokens(0).UserObject
                Case RuleConstants.Rule_Value_Dollar
                    Return New ExpressionValue(ExpressionType.CURRENT_ADR, 0, "$", nonterminal)

                Case RuleConstants.Rule_Value_Stringliteral
                    Dim value As Integer
                    Dim evRes As ExpressionValue
                    Dim str As String = CStr(nonterminal.Tokens(0).UserObject)
                    value = 0
                    ' The value is the code of the first character, or 0 for an empty literal. The
                    ' full text is kept in StringLiteral for later use.
                    If Not String.IsNullOrEmpty(str) AndAlso str.Length > 0 Then
                        value = Asc(str(0))
                    End If

                    evRes = New ExpressionValue(ExpressionType.StrLiteral, value, str, nonterminal)
                    evRes.StringLiteral = str
                    Return evRes

                Case RuleConstants.Rule_Expression_Num

                    Dim column As Integer
                    Dim ev As ExpressionValue = DirectCast(nonterminal.Tokens(1).UserObject, ExpressionValue)
                    Dim file As String
                    Dim line As Integer
                    Dim finalValue As ExpressionValue
                    Dim terminal As TerminalToken = DirectCast(nonterminal.Tokens(0), TerminalToken)

                    file = terminal.Location.OriginalFilePath
                    line = terminal.Location.OriginalLineNumber
                    column = terminal.Location.ColumnNr

                    ' For an unknown identifier the key is the upper-cased name, which matches how
                    ' case 190 and symbol 157 store names.
                    If ev.Typ = ExpressionType.UnknownIdentifier Then
                        Dim key As String
                        If ev.StringLiteral IsNot Nothing Then
                            key = ev.StringLiteral.ToUpper
                        ElseIf ev.Text IsNot Nothing AndAlso ev.Text.Length > 0 Then
                            key = ev.Text.ToUpper
                        Else
                            key = Nothing
                        End If

                        If key IsNot Nothing AndAlso SymbolTable.Contains(key) Then
                            Dim evValueFromTable As ExpressionValue = DirectCast(SymbolTable.Item(key), ExpressionValue)
                            ' Assign the adress value
                            finalValue = New ExpressionValue(ExpressionType.ConstantData, evValueFromTable.Value, terminal.Text, nonterminal)
                            If finalValue.PostExpression IsNot Nothing Then
                                finalValue.PostExpression = ev.StringLiteral
                            ElseIf ev.PostExpression IsNot Nothing Then
                                finalValue.PostExpression = ev.PostExpression
                            ElseIf evValueFromTable.PostExpression IsNot Nothing Then
                                finalValue.PostExpression = evValueFromTable.PostExpression
                            Else
                                finalValue.PostExpression = evValueFromTable.Value.ToString()
                            End If
                            Return finalValue
                        End If

                        ' we can not deduce the adress, so delay it by casting it to constant data
                        ev.CastToConstData = True
                        If ev.StringLiteral IsNot Nothing Then
                            ev.PostExpression = ev.StringLiteral
                        ElseIf ev.Text IsNot Nothing Then
                            ev.PostExpression = ev.Text
                        End If
                        Return ev
                    End If

                    If ev.Typ = ExpressionType.CURRENT_ADR Then
                        ' The current address is unknown at parse time, so it is passed on as
                        ' constant data with the PostExpression "Offset".
                        finalValue = New ExpressionValue(ExpressionType.ConstantData, 1, terminal.Text, nonterminal)
                        finalValue.PostExpression = "Offset"
                        Return finalValue
                    End If

                    Dim val As Integer = ev.Value
                    'handle expression value
                    If ev.Typ = ExpressionType.StrLiteral Then
                        ' process string literal
                        Dim str As String = Nothing
                        If ev.StringLiteral IsNot Nothing Then
                            str = ev.StringLiteral
                        ElseIf ev.Text IsNot Nothing Then
                            str = ev.Text
                        Else
                            Dim errText As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError101
                            Dim line_ As Integer = terminal.Location.OriginalLineNumber
                            Me.ErrorList.Add(terminal.Location.OriginalFilePath, line_, 0, errText)
                            val = 0
                        End If

                        If str IsNot Nothing Then
                            If str.Length <> 1 Then
                                Dim errText As String = Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError101
                                Dim line_ As Integer = terminal.Location.OriginalLineNumber
                                Me.ErrorList.Add(terminal.Location.OriginalFilePath, line_, -1, errText)
                                val = 0
                            Else
                                val = AscW(str(0)) And 255 ' convert to bytevalue
                            End If
                        End If
                    End If

                    finalValue = New ExpressionValue(ExpressionType.ConstantData, val, terminal.Text, nonterminal)
                    finalValue.PostExpression = ev.PostExpression
                    Return finalValue

                Case RuleConstants.Rule_Value5

                    ' Names are upper-cased before lookup. The token text from symbol 157 is
                    ' already upper case.
                    Dim name As String = CStr(nonterminal.Tokens(0).UserObject.ToUpper())

                    If _SymbolTable.ContainsKey(name) Then
                        Dim ev As ExpressionValue = DirectCast(_SymbolTable(name), ExpressionValue)
                        ' Only Typ, Value and Text are copied into a new value tied to this
                        ' nonterminal, so the table entry itself is never handed to the parent
                        ' rule.
                        Dim newEv As New ExpressionValue(ev.Typ, ev.Value, ev.Text, nonterminal)
                        Return newEv
                    End If

                    ' Left as UnknownIdentifier with the name in StringLiteral, so case 148 or a
                    ' later pass can still resolve it.
                    Dim unknownEv As New ExpressionValue(ExpressionType.UnknownIdentifier, 0, name, nonterminal)
                    unknownEv.StringLiteral = name
                    Return unknownEv

                Case RuleConstants.Rule_Pseudoinstruction_Dollarline_Stringliteral
                    Dim loc As Location
                    ' Source-line directive: Tokens(2) is the line number and Tokens(3) the file
                    ' name. If either is missing, NotSupportedException aborts the parse.
                    Dim ev As ExpressionValue = DirectCast(nonterminal.Tokens(2).UserObject, ExpressionValue)
                    If ev Is Nothing Then
                        Throw New NotSupportedException()
                    End If
                    Dim line As Integer = ev.Value
                    Dim neueSouceDatei As String

                    Dim terminal As TerminalToken = TryCast(nonterminal.Tokens(3), TerminalToken)
                    If terminal Is Nothing Then
                        Throw New NotSupportedException()
                    End If
                    neueSouceDatei = terminal.Text

                    loc = _parser.InputLocation
                    ' A quoted file name loses its first and last character, so "main.a51" in
                    ' quotes becomes main.a51.
                    If Regex.IsMatch(neueSouceDatei, """.*""") Then
                        neueSouceDatei = neueSouceDatei.Substring(1, neueSouceDatei.Length - 2)
                    End If

                    ' From here on, token locations report this file and line, which every error
                    ' report and label position uses. The column is taken from the current input
                    ' location. The line after the marker is the given line; the input may already
                    ' stand further on (a lookahead NewLine of an empty line).
                    _parser.SetOriginalLocation(neueSouceDatei, line + loc.LineNr - DirectCast(nonterminal.Tokens(0), TerminalToken).Location.LineNr - 1, loc.ColumnNr)

                    Return Nothing

                Case Else
                    Return Nothing

            End Select

            Throw New ParseLimitException("Grammatikfehler, Map wurde hier nicht implementiert")

        End Function


        ''' <summary>
        ''' Converts a terminal's text into the value later read by the rules. Literals that fail to
        ''' parse are recorded as errors and return 0, so parsing continues.
        ''' </summary>
        Private Function e_TokenRead(ByVal terminal As TerminalToken) As Object
            Dim errText As String
            Select Case terminal.Symbol.Id
                Case SymbolConstants.Symbol_Atdptr
                    Return New ExpressionValue(ExpressionType.AtDPTR, 0, ResourceStrings.StringTable.GetString(15668), terminal)

                Case SymbolConstants.Symbol_Binnumber
                    Return ParseBinary(terminal.Text)

                Case SymbolConstants.Symbol_C
                    Return New ExpressionValue(ExpressionType.Carry, &HD7, terminal.Text, terminal)

                Case SymbolConstants.Symbol_Hexnumber
                    Dim num As Integer
                    ' The last character (the radix suffix) is dropped before parsing. For
                    ' example, "0FFh" becomes "0FF", which is 255. AllowHexSpecifier accepts no
                    ' sign and no "0x" prefix. Eight hex digits are accepted and may give a
                    ' negative Integer, for example FFFFFFFF gives -1.
                    Dim str As String = terminal.Text.Substring(0, terminal.Text.Length - 1)
                    If Not Integer.TryParse(str, NumberStyles.AllowHexSpecifier, Nothing, num) Then
                        errText = ResourceStrings.StringTable.GetString(15682)
                        Dim line As Integer = terminal.Location.OriginalLineNumber
                        Me.ErrorList.Add(terminal.Location.OriginalFilePath, line, terminal.Location.ColumnNr, errText)
                    End If
                    Return num

                Case SymbolConstants.Symbol_Identifier
                    Return terminal.Text

                Case SymbolConstants.Symbol_Intnumber
                    Dim num As Integer
                    Dim str As String = terminal.Text
                    Dim line As Integer
                    Dim c As Char = str(str.Length - 1)
                    ' The "d" or "D" suffix is optional. Values outside the Integer range fail
                    ' TryParse and are reported.
                    If c = "d"c OrElse c = "D"c Then
                        str = str.Substring(0, str.Length - 1)
                    End If

                    If Not Integer.TryParse(str, num) Then
                        errText = ResourceStrings.StringTable.GetString(15728)
                        line = terminal.Location.OriginalLineNumber
                        Me.ErrorList.Add(terminal.Location.OriginalFilePath, line, terminal.Location.ColumnNr, errText)
                    End If
                    Return num

                Case SymbolConstants.Symbol_Labeldef
                    ' The result is the token text without its final character.
                    Return terminal.Text.Substring(0, terminal.Text.Length - 1)

                Case SymbolConstants.Symbol_Octnumber
                    Return ParseOctal(terminal.Text)

                Case SymbolConstants.Symbol_Stringliteral
                    Return UnescapeStringLiteral(terminal.Text)

                Case SymbolConstants.Symbol_Then
                    Return terminal.Location.ColumnNr

                Case SymbolConstants.Symbol_Identifier2
                    ' Identifiers are upper-cased here so that symbol-table keys and lookups
                    ' agree.
                    Return terminal.Text.ToUpper()

                Case Else
                    Return Nothing

            End Select
        End Function

        ''' <summary>
        ''' The last character is treated as the suffix and skipped. Each remaining digit shifts in
        ''' three bits, so the digits "17" give 1*8 + 7 = 15. Digits are not validated, and high
        ''' bits shifted past 32 are lost.
        ''' </summary>
        Private Shared Function ParseOctal(ByVal str As String) As Integer
            Dim res = 0
            For i As Integer = 0 To str.Length - 2
                res <<= 3
                res = res Or (Asc(str(i)) - AscW("0"c))
            Next
            Return res
        End Function

        ''' <summary>
        ''' Text longer than 32 characters is rejected, so at most 31 digits fit before the
        ''' one-character suffix. Any digit other than '0' counts as 1. For example, "1010" followed
        ''' by the suffix gives 10.
        ''' </summary>
        Private Shared Function ParseBinary(ByVal str As String) As Integer
            Dim res = 0
            If str.Length > 32 Then
                Throw New ArgumentException(ResourceStrings.StringTable.GetString(15774), ResourceStrings.StringTable.GetString(15850))
            End If
            For i As Integer = 0 To str.Length - 2
                res <<= 1
                If str(i) <> "0"c Then
                    res = res Or 1
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Drops the opening and closing quote. A doubled quote inside becomes a single one, so a
        ''' literal whose text is a""b yields a"b.
        ''' </summary>
        Private Shared Function UnescapeStringLiteral(ByVal str As String) As String
            Dim sb As New StringBuilder
            For i As Integer = 1 To str.Length - 2
                If str(i) <> """"c Then
                    sb.Append(str(i))
                Else
                    sb.Append(""""c)
                    ' In Visual Basic, changing the For counter inside the loop affects the
                    ' iteration, so the second quote of the pair is skipped.
                    i += 1                      ' skip next "
                End If
            Next
            Return sb.ToString
        End Function


        Private Class CaseInsensitiveComparer
            Implements IEqualityComparer

            Public Overloads Function [Equals](x As Object, y As Object) As Boolean Implements IEqualityComparer.Equals
                If TypeOf x Is String AndAlso TypeOf y Is String Then
                    Return String.Equals(CStr(x), CStr(y), StringComparison.CurrentCultureIgnoreCase)
                End If
                Return x.Equals(y)
            End Function

            Public Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer.GetHashCode
                Return obj.GetHashCode
            End Function
        End Class
    End Class

End Namespace
