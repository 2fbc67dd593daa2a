Imports System.Diagnostics.CodeAnalysis
Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Shared.Text
Imports Bridalio.Localizer

Namespace Bridalio.MCS51.Assembler
Public Class CodeGenerator


#Region "Fields"

    Friend Segment As CodeSegment
    Private myTokenPos As Integer
    Friend PendingReferences As System.Collections.ObjectModel.Collection(Of ForwardRefs.PendingFixup)
    ''' <summary>
    ''' Indexes 0 to 45 are all filled by InitializeRuleHandler. Of the token handlers, only 0 to 6
    ''' are filled.
    ''' </summary>
    Private myRuleHandlers(45) As CodeRules.AssemblerRuleBase
    Private myTokenHandlers(12) As Callbacks.IParseNodeSink
    Friend Writer As CodeSegmentAdapters.ConditionDispatcher
    Friend Encoder As App.Assembler.OperandDispatch.MoveOperandDispatcher
    Friend ParserResult As ParserOutput
    Friend DebugInfo As New DebugInfoCollection()
    Friend EmitDebugInfo As Boolean = True
    Friend Symbols As New FixupProcessing.FixupList()
    ''' <summary>
    ''' Field initializers run before the constructor body. These three handlers therefore receive
    ''' Me while Segment, Writer and Encoder are still Nothing.
    ''' </summary>
    Private _exprClassifyTokenStrategy As HandleTokenRuleStrategy = New Mcs51TokenHandlers.CodeGenTokenHandler(Me)
    Private _exprEvaluatorTokenStrategy As HandleTokenRuleStrategy = New Global.Assembler.Rules.MovHandler(Me)
    Private titanClassOneTwoTokenBuilder As HandleTokenRuleStrategy = New Global.Assembler.Branches.BranchRuleHandler(Me)

    ''' <summary>
    ''' This is Shared, so the setting applies to every generator in the process.
    ''' </summary>
    Private Shared _supportsMovBitBit As Boolean = False
    Public Shared Property SupportsMovBitBit() As Boolean
        Get
            Return _supportsMovBitBit
        End Get
        Set(ByVal value As Boolean)
            _supportsMovBitBit = value
        End Set
    End Property

#End Region

#Region "Properties"

    Public ReadOnly Property ProgramCounter() As Integer
        Get
            ' During ResolvePendingReferences this follows the fixup being patched.
            Return Segment.CursorPosition()
        End Get
    End Property

    Public ReadOnly Property ErrorList() As BxAssemblerErrorList
        Get
            ' ParserResult is set by GenerateCode, so this property fails before the first run.
            Return ParserResult.ErrorList
        End Get
    End Property

#End Region

    Sub New(ByVal lowerBound As Integer, ByVal uppderBound As Integer)

        'Code-Segment in der entsprechenden Größe erstellen
        Segment = New CodeSegment(lowerBound, uppderBound)
        Writer = New CodeSegmentAdapters.ConditionDispatcher(Segment)
        Encoder = New App.Assembler.OperandDispatch.MoveOperandDispatcher(Me)
        PendingReferences = New System.Collections.ObjectModel.Collection(Of ForwardRefs.PendingFixup)
        ' Rule handlers are created last, after Segment, Writer and Encoder are set.
        InitializeRuleHandler()

    End Sub

    Public Sub Reset(ByVal mainFilePath As String)

        Segment.ClearSegment()
        Segment.SetCursorPosition(0)

        PendingReferences.Clear()

        DebugInfo.Clear()
        Symbols.Clear()

    End Sub

    Public Function GenerateCode(ByVal aParserOutput As ParserOutput) As MCS51AssemblerOutput

        ParserResult = aParserOutput

        ' Token handlers are built anew on every run, while rule handlers are built once in the
        ' constructor.
        InitializeTokenHandlers()

        Reset(aParserOutput.MainFilePath)

        ' Entries are visited from the last to the first. Changing the loop direction changes the
        ' order in which every handler sees the tokens.
        For i As Integer = aParserOutput.FlatenTree.Count - 1 To 0 Step -1
            'Token übersetzen und Code erzeugen
            VisitToken(aParserOutput.FlatenTree(i))
        Next

        ' Forward references are resolved only after every token has been visited, so labels
        ' defined later in the source are already in the symbol table. Symbols.ApplyFixups runs
        ' next and sees the cursor this step leaves behind.
        ResolvePendingReferences()

        Symbols.ApplyFixups(Me)

        Dim errors As BxAssemblerErrorList = ParserResult.ErrorList
        Dim result = New MCS51AssemblerOutput(Segment, ParserResult.Symboltable, DebugInfo, errors, aParserOutput.SourceFile, ParserResult.OverwrittenCycleTimes, ParserResult)

        Dim index As Integer, abortAssembly As Boolean

        ' The scan stops at the first syntax error. Any syntax error, including those added
        ' through AddError, skips the unknown identifier check below.
        While index < errors.Count AndAlso abortAssembly = False
            If errors.Item(index).ErrorTyp = BxAssemblerErrorType.SyntaxError Then
                abortAssembly = True
            End If
            index += 1
        End While

        ' Check for remaining unknown identifiers
        If abortAssembly = False Then
            For Each identAndLocation In aParserOutput.IdentifierAfterCheckList
                ' Identifiers are upper-cased before lookup, so only upper-case symbol table keys
                ' match.
                Dim identifier = identAndLocation.Key.ToUpper()
                If ParserResult.Symboltable.ContainsKey(identifier) = False Then
                    Dim location = identAndLocation.Value
                    Dim message As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                    ' The name is appended in quotes only when it is not empty.
                    If String.IsNullOrEmpty(identifier) = False Then
                        message &= " """ & identifier & """."
                    End If
                    result.ErrorList.Add(location.FilePath, location.LineNumber, location.ColumnNumber, message)
                End If
            Next
        End If


        Return result
    End Function

#Region "Codegenerierung"
    ''' <summary>
    ''' Token übersetzen
    ''' </summary>
    Friend Sub VisitToken(ByRef e As Token)

        ' This counts every token visited, nested ones included.
        myTokenPos += 1
        If TypeOf e Is NonterminalToken Then
            DispatchNonterminal(e)
        ElseIf TypeOf e Is TerminalToken Then
            ValidateTerminal(e)
        End If

    End Sub

    Friend Sub DispatchNonterminal(ByRef e As NonterminalToken)
        ' These ids are rule indices of the compiled GOLD grammar. If the grammar is rebuilt and
        ' its rules are renumbered, every case must be updated to match. Some ids share a handler:
        ' 66 and 67 both go to rule handler 25, and 21 and 108 both go to token handler 4.
        Select Case e.Rule.Id
            Case RuleConstants.Rule_Asminstruction_Acall
                myRuleHandlers(0).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Acall_Comma
                myRuleHandlers(1).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Add_Comma
                myRuleHandlers(2).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Addc_Comma
                myRuleHandlers(3).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Ajmp
                myRuleHandlers(4).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Ajmp_Comma
                myRuleHandlers(5).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Anl_Comma, RuleConstants.Rule_Asminstruction_Anl_Comma_Div
                myRuleHandlers(6).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Cjne_Comma_Comma
                myRuleHandlers(7).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Clr
                myRuleHandlers(8).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Cpl
                myRuleHandlers(9).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Da
                myRuleHandlers(10).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Dec
                myRuleHandlers(11).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Div_Ab
                myRuleHandlers(12).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Djnz_Comma
                myRuleHandlers(13).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Inc, RuleConstants.Rule_Asminstruction_Inc_Dptr
                myRuleHandlers(14).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jb_Comma
                myRuleHandlers(15).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jbc_Comma
                myRuleHandlers(16).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jc
                myRuleHandlers(17).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jmp_Ata_Plus_Dptr
                myRuleHandlers(18).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jnb_Comma
                myRuleHandlers(19).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jnc
                myRuleHandlers(20).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jnz
                myRuleHandlers(21).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Jz
                myRuleHandlers(22).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Lcall, RuleConstants.Rule_Asminstruction_Call
                myRuleHandlers(23).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Ljmp, RuleConstants.Rule_Asminstruction_Jmp
                myRuleHandlers(24).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Mov_Comma
                myRuleHandlers(25).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Mov_Dptr_Comma
                myRuleHandlers(25).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Movc_Comma_Ata_Plus_Dptr, RuleConstants.Rule_Asminstruction_Movc_Comma_Ata_Plus_Pc
                myRuleHandlers(26).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Movx_Comma_Atdptr, RuleConstants.Rule_Asminstruction_Movx_Comma, RuleConstants.Rule_Asminstruction_Movx_Atdptr_Comma
                myRuleHandlers(27).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Mul_Ab
                myRuleHandlers(28).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Nop
                myRuleHandlers(29).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Orl_Comma, RuleConstants.Rule_Asminstruction_Orl_Comma_Div
                myRuleHandlers(30).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Pop
                myRuleHandlers(31).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Push
                myRuleHandlers(32).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Ret
                myRuleHandlers(33).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Reti
                myRuleHandlers(34).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Rl
                myRuleHandlers(35).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Rlc
                myRuleHandlers(36).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Rr
                myRuleHandlers(37).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Rrc
                myRuleHandlers(38).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Setb
                myRuleHandlers(39).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Sjmp
                myRuleHandlers(40).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Subb_Comma
                myRuleHandlers(41).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Swap
                myRuleHandlers(42).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Xch_Comma
                myRuleHandlers(43).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Xchd_Comma
                myRuleHandlers(44).Receive(e)
            Case RuleConstants.Rule_Asminstruction_Xrl_Comma
                myRuleHandlers(45).Receive(e)
            Case RuleConstants.Rule_Pseudoinstruction_Db
                myTokenHandlers(0).Receive(e)
            Case RuleConstants.Rule_Pseudoinstruction_Ds
                myTokenHandlers(1).Receive(e)
            Case RuleConstants.Rule_Pseudoinstruction_Dw
                myTokenHandlers(2).Receive(e)
            Case RuleConstants.Rule_Label_Labeldef
                myTokenHandlers(3).Receive(e)
            Case RuleConstants.Rule_Nonblockstm_Macrocall
                myTokenHandlers(6).Receive(e)
            Case RuleConstants.Rule_Label_Lparan_Rparancolon
                myTokenHandlers(4).Receive(e)
            Case RuleConstants.Rule_Pseudoinstruction_Org
                myTokenHandlers(4).Receive(e)
            Case 133 To 141
                _exprClassifyTokenStrategy.HandleToken(e)
            Case RuleConstants.Rule_Forstm_For_Eq_To_Next
                _exprEvaluatorTokenStrategy.HandleToken(e)
            Case 125 To 127
                titanClassOneTwoTokenBuilder.HandleToken(e)
            ' Rule 112 is dropped together with its whole subtree, and none of its child tokens is
            ' visited.
            Case RuleConstants.Rule_Pseudoinstruction_Dollarline_Stringliteral
                ' nix machen
            Case RuleConstants.Rule_Pseudoinstruction_Stop
                myTokenHandlers(5).Receive(e)
            ' Only unmapped rules are walked into here. A mapped handler receives the whole
            ' subtree, and its children are not visited by this method.
            Case Else
                ' Für alle anderen Tokens die Gruppe auflösen
                For i As Integer = 0 To e.Tokens.Length - 1
                    VisitToken(e.Tokens(i))
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Terminals produce no code here. Only a missing token is an error.
    ''' </summary>
    Friend Shared Sub ValidateTerminal(ByRef e As TerminalToken)
        If (e Is Nothing) Then
            Throw New ArgumentNullException("Hier soll eigentlich ein Fehler ausgegeben werden. Da stimmt etwas nicht.")
        End If
    End Sub

    Friend Sub EncodeBranch(ByVal en As BranchFixups.BranchFixup)
        Dim message As String

        Try

            ' The target is always the current cursor, so this must be called while the cursor is
            ' at the branch destination.
            If en.Kind() = BranchKind.BranchKind.Relative Then
                ' The offset byte sits at Location, so the offset is measured from Location + 1.
                ' Location 0101h with the cursor at 0110h gives 0Eh.
                Dim addrValue As Integer = Segment.CursorPosition() - en.Location() - 1
                If addrValue < -128 OrElse addrValue > 127 Then
                    message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015
                    ParserResult.ErrorList.Add(en.SourceTokenPosition().FilePath, en.SourceTokenPosition().LineNumber, en.SourceTokenPosition().ColumnNumber, message)
                End If
                ' An out of range offset is reported but still written, cut to 8 bits.
                Segment.SetByteAt(en.Location(), CByte(addrValue And &HFF))
            Else
                ' Absolute targets are stored high byte first, and the address of the second byte
                ' wraps at FFFFh.
                Dim encoding As New BranchEncodings.BranchEncoding()
                encoding.SetAddress(Segment.CursorPosition())
                Segment.SetByteAt(en.Location(), encoding.HighByte())
                Segment.SetByteAt((en.Location() + 1) And &HFFFF, encoding.LowByte())
            End If
        Catch e1 As ArgumentOutOfRangeException
            ' Notify user, that memory is full
            message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
            ' A failed write is reported at the branch's source position and the rest of this
            ' fixup is skipped. Neither exception leaves this method.
            ParserResult.ErrorList.Add(en.SourceTokenPosition().FilePath, en.SourceTokenPosition().LineNumber, en.SourceTokenPosition().ColumnNumber, message)
        Catch e2 As CodedErrors.CodedException
            'Notify user, that program memory would be overwritten, when inserting code at the specified location
            message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
            ParserResult.ErrorList.Add(en.SourceTokenPosition().FilePath, en.SourceTokenPosition().LineNumber, en.SourceTokenPosition().ColumnNumber, message)
        End Try
    End Sub

#End Region

#Region "Rule Handler Einsprunglisten erzeugen Aufgaben nötig != Code"

    Private Sub InitializeRuleHandler()

        myRuleHandlers(0) = New Global.Mcs51.Rules.AbsoluteCall.AbsoluteCallRule(Me)
        myRuleHandlers(1) = New Global.Mcs51.Rules.PageCallOperand.PageCallOperandRule(Me)
        myRuleHandlers(2) = New Global.Mcs51.Rules.AddAccumulator.AddAccumulatorRule(Me)
        myRuleHandlers(3) = New Global.Mcs51.Rules.AddWithCarry.AddWithCarryRule(Me)
        myRuleHandlers(4) = New Global.Mcs51.Rules.AjmpLabel.AjmpLabelRule(Me)
        myRuleHandlers(5) = New Global.Mcs51.Rules.PageJumpOperand.PageJumpOperandRule(Me)
        myRuleHandlers(6) = New Global.Mcs51.Instructions.Anl.AnlInstruction(Me)
        myRuleHandlers(7) = New Global.Mcs51.Instructions.Cjne.CjneInstruction(Me)
        myRuleHandlers(8) = New Global.Mcs51.Instructions.Clr.ClrInstruction(Me)
        myRuleHandlers(9) = New Global.Mcs51.Instructions.Cpl.CplInstruction(Me)
        myRuleHandlers(10) = New Global.Mcs51.Instructions.Da.DaInstruction(Me)
        myRuleHandlers(11) = New Global.Mcs51.DecrementEncoding.DecrementInstruction(Me)
        myRuleHandlers(12) = New Global.Mcs51.DivideEncoding.DivideInstruction(Me)
        myRuleHandlers(13) = New Global.Mcs51.DjnzEncoding.DjnzInstruction(Me)
        myRuleHandlers(14) = New Global.Mcs51.IncrementEncoding.IncrementInstruction(Me)
        myRuleHandlers(15) = New Global.Mcs51.JumpIfBitEncoding.JumpIfBitSetInstruction(Me)
        myRuleHandlers(16) = New Global.Mcs51.JumpIfBitClearEncoding.JumpIfBitSetAndClearInstruction(Me)
        myRuleHandlers(17) = New JumpIfCarry.JumpIfCarryRule(Me)
        myRuleHandlers(18) = New JumpIndirectDptr.JumpIndirectDptrRule(Me)
        myRuleHandlers(19) = New JumpIfBitClear.JumpIfBitClearRule(Me)
        myRuleHandlers(20) = New JumpIfNotCarry.JumpIfNotCarryRule(Me)
        myRuleHandlers(21) = New JumpIfAccNotZero.JumpIfAccNotZeroRule(Me)
        myRuleHandlers(22) = New JumpIfAccZero.JumpIfAccZeroRule(Me)
        myRuleHandlers(23) = New LongCall.LongCallRule(Me)
        myRuleHandlers(24) = New LongJump.LongJumpRule(Me)
        myRuleHandlers(25) = New MovEncoding.MovInstructionEncoder(Me)
        myRuleHandlers(26) = New Movc.MovcAccumulatorLookup(Me)
        myRuleHandlers(27) = New Movx.MovxTransfer(Me)
        myRuleHandlers(28) = New Mul.MulAccumulatorB(Me)
        myRuleHandlers(29) = New Nop.NopInstruction(Me)
        myRuleHandlers(30) = New Orl.OrlInstruction(Me)
        myRuleHandlers(31) = New Pop.PopInstruction(Me)
        myRuleHandlers(32) = New Push.PushInstruction(Me)
        myRuleHandlers(33) = New Global.Mcs51.Encoding.Return.ReturnInstruction(Me)
        myRuleHandlers(34) = New Global.Mcs51.Encoding.ReturnFromInterrupt.ReturnFromInterruptInstruction(Me)
        myRuleHandlers(35) = New Global.Mcs51.Encoding.RotateLeftAccu.RotateLeftAccuInstruction(Me)
        myRuleHandlers(36) = New Global.Mcs51.Encoding.RotateLeftCarry.RotateLeftCarryInstruction(Me)
        myRuleHandlers(37) = New Global.Mcs51.Encoding.RotateRightAccu.RotateRightAccuInstruction(Me)
        myRuleHandlers(38) = New Global.Mcs51.Encoding.RotateRightCarry.RotateRightCarryInstruction(Me)
        myRuleHandlers(39) = New Global.Mcs51.Encoding.SetBit.SetBitInstruction(Me)
        myRuleHandlers(40) = New Global.Mcs51.Encoding.ShortJump.ShortJumpInstruction(Me)
        myRuleHandlers(41) = New Global.Mcs51.Encoding.SubtractWithBorrow.SubtractWithBorrowInstruction(Me)
        myRuleHandlers(42) = New Global.Mcs51.Encoding.SwapNibbles.SwapNibblesInstruction(Me)
        myRuleHandlers(43) = New Global.Mcs51.Encoding.Exchange.ExchangeInstruction(Me)
        myRuleHandlers(44) = New App.Assembler.IndirectEncoding.IndirectRegisterMoveEncoder(Me)
        myRuleHandlers(45) = New App.Assembler.MoveEncoding.MoveEncoder(Me)

    End Sub

    Private Sub InitializeTokenHandlers()

        myTokenHandlers(0) = New Global.Assembler.DataDirectives.DataBytesAction(Me)
        myTokenHandlers(1) = New Global.Assembler.OriginDirectives.OriginAction(Me)
        myTokenHandlers(2) = New Global.Assembler.WordDirectives.WordDataAction(Me)
        myTokenHandlers(3) = New Global.Assembler.LabelDirectives.LabelDefinitionAction(Me)
        myTokenHandlers(4) = New Global.Assembler.AddressDirectives.AddressOriginAction(Me)
        myTokenHandlers(5) = New Global.Assembler.BreakpointDirectives.BreakpointAction(Me)
        myTokenHandlers(6) = New Global.Assembler.DebugDirectives.DebugInfoAction(Me)

    End Sub

#End Region

#Region "Code Erweiterungen (díe möglicherweise in andere Handler gesplittet werden können"


    ''' <summary>
    ''' This is the signed 8-bit range of a relative offset.
    ''' </summary>
    Private Shared Function SpringDistanzOK(ByVal distanz As Integer) As Boolean
        Return (distanz >= -128 And distanz <= 127)
    End Function

    Private Sub ResolvePendingReferences()

        Dim errorMessage As String
        Dim parser As New ExpressionParsing.ExpressionParser(Me)

        For Each fcallAsJmpOrCall In PendingReferences


            Try

                ' Position eingeben
                Segment.SetCursorPosition(fcallAsJmpOrCall.Location())

                ' With neither a constant name nor an expression there is nothing to resolve, so
                ' the fixup is reported and skipped.
                If String.IsNullOrEmpty(fcallAsJmpOrCall.Ident()) AndAlso String.IsNullOrEmpty(fcallAsJmpOrCall.ConstantName()) Then
                    Dim position = fcallAsJmpOrCall.Position()
                    errorMessage = String.Format(StringProvider.Strings.Assembler.ErrorsWarningsMessages.unknownIdentiferX, fcallAsJmpOrCall.ConstantName())
                    ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                    Continue For
                End If

                Dim value As Integer = 0

                ' A constant name takes precedence over an expression. It is looked up as given,
                ' without the upper-casing used in the final identifier check.
                If String.IsNullOrEmpty(fcallAsJmpOrCall.ConstantName()) = False Then
                    Dim calculatedValue As ExpressionValue

                    If ParserResult.Symboltable.ContainsKey(fcallAsJmpOrCall.ConstantName()) Then
                        calculatedValue = DirectCast(ParserResult.Symboltable(fcallAsJmpOrCall.ConstantName()), ExpressionValue)
                        value = calculatedValue.Value
                    Else
                        Dim position = fcallAsJmpOrCall.Position()
                        errorMessage = String.Format(StringProvider.Strings.Assembler.ErrorsWarningsMessages.CantResolveJumpTarget, fcallAsJmpOrCall.ConstantName())

                        ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Continue For
                    End If
                ElseIf String.IsNullOrEmpty(fcallAsJmpOrCall.Ident()) = False Then
                    Dim calculatedValue As ExpressionValue = parser.Evaluate(fcallAsJmpOrCall.Expression())
                    value = calculatedValue.Value
                End If

                Select Case Segment.ByteAt(Segment.CursorPosition())

                    ' The opcode already placed at the fixup location decides the encoding. These
                    ' are the eight ACALL opcodes, one for each value of address bits 8 to 10.
                    Case 17, 49, 81, 113, 145, 177, 209, 241  'special JMP/CALL
                        Dim dwordValue() As Byte = BitConverter.GetBytes(value)
                        ' ACALL and AJMP reach only the 2 KB page of the address after the
                        ' two-byte instruction. At 07FEh that address is 0800h, so a target of
                        ' 0100h lies in another page and is reported. The bytes are still written.
                        Dim upperByteOpCode As Integer = (Segment.CursorPosition() + 2) And &HF800
                        Dim upperByte = value And &HF800
                        If upperByteOpCode <> upperByte Then
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End If
                        ' Byte 1 of the little-endian Integer holds address bits 8 to 15. Shifting
                        ' it left by 5 and masking with E0h moves bits 8 to 10 into the top three
                        ' opcode bits, and 11h restores the ACALL opcode. For target 0345h this
                        ' gives 71h followed by 45h.
                        Dim highByte As Byte = (dwordValue(1) << 5 And &HE0) Or &H11
                        Dim lowByte As Byte = CType(value And &HFF, Byte)
                        Try
                            Segment.SetByteAt(Segment.CursorPosition(), highByte)
                            Segment.SetByteAt(Segment.CursorPosition() + 1, lowByte)
                        Catch e As ArgumentOutOfRangeException
                            ' Notify user, that memory is full
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Catch e As CodedErrors.CodedException
                            'Notify user, that program memory would be overwritten, when inserting code at the specified location
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End Try
                    ' LCALL takes a 16-bit address stored high byte first after the opcode, so
                    ' 1234h is written as 12h, 34h. Bits above 16 are dropped.
                    Case &H12
                        Try
                            Segment.SetByteAt(Segment.CursorPosition() + 1, CType((value >> 8) And &HFF, Byte))
                            Segment.SetByteAt(Segment.CursorPosition() + 2, CType(value And &HFF, Byte))
                        Catch e As ArgumentOutOfRangeException
                            ' Notify user, that memory is full
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Catch e As CodedErrors.CodedException
                            'Notify user, that program memory would be overwritten, when inserting code at the specified location
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End Try
                    ' These are the eight AJMP opcodes. The page bits already in the placeholder
                    ' are replaced below.
                    Case 1, 33, 65, 97, 129, 161, 193, 225
                        Dim dwordValue() As Byte = BitConverter.GetBytes(value)
                        Dim upperByteOpCode As Integer = (Segment.CursorPosition() + 2) And &HF800
                        Dim upperByte = value And &HF800
                        If upperByteOpCode <> upperByte Then
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End If
                        ' Same packing as for ACALL, with 01h as the AJMP base opcode. For target
                        ' 0345h the bytes are 61h and 45h.
                        Dim highByte As Byte = (dwordValue(1) << 5 And &HE0) Or &H1
                        Dim lowByte As Byte = CType(value And &HFF, Byte)
                        Try
                            Segment.SetByteAt(Segment.CursorPosition(), highByte)
                            Segment.SetByteAt(Segment.CursorPosition() + 1, lowByte)
                        Catch e As ArgumentOutOfRangeException
                            ' Notify user, that memory is full
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Catch e As CodedErrors.CodedException
                            'Notify user, that program memory would be overwritten, when inserting code at the specified location
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End Try
                    ' LJMP and MOV DPTR,#data16 share the big-endian 16-bit layout of LCALL.
                    Case &H2, &H90
                        Try
                            Segment.SetByteAt(Segment.CursorPosition() + 1, CType((value >> 8) And &HFF, Byte))
                            Segment.SetByteAt(Segment.CursorPosition() + 2, CType(value And &HFF, Byte))
                        Catch e As ArgumentOutOfRangeException
                            ' Notify user, that memory is full
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Catch e As CodedErrors.CodedException
                            'Notify user, that program memory would be overwritten, when inserting code at the specified location
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End Try
                    ' JC, JNC, JZ, JNZ, SJMP and DJNZ Rn are two bytes long, so the offset counts
                    ' from the address after them. SJMP at 0100h to 0120h gives 1Eh, and a jump to
                    ' itself gives FEh.
                    Case &H40, &H50, &H60, &H70, &H80, &HD8 To &HDF
                        Dim dist As Integer = value - Segment.CursorPosition() - 2
                        If SpringDistanzOK(dist) = False Then
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End If
                        ' An out of range offset is reported, but its low 8 bits are still
                        ' written. A failure of this write is caught by the outer handlers.
                        Segment.SetByteAt(Segment.CursorPosition() + 1, CType(dist And &HFF, Byte))
                    ' JBC, JB, JNB, CJNE and DJNZ direct are three bytes long with the offset in
                    ' the last byte, so the distance is measured from the address after the third
                    ' byte.
                    Case &H10, &H20, &H30, &HB4 To &HBF, &HD5
                        Dim dist As Integer = value - Segment.CursorPosition() - 3
                        If SpringDistanzOK(dist) = False Then
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End If
                        Try
                            Segment.SetByteAt(Segment.CursorPosition() + 2, CType(dist And &HFF, Byte))
                        Catch e As ArgumentOutOfRangeException
                            ' Notify user, that memory is full
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        Catch e As CodedErrors.CodedException
                            'Notify user, that program memory would be overwritten, when inserting code at the specified location
                            Dim position = fcallAsJmpOrCall.Position()
                            errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                            ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                        End Try
                    ' Any other byte at the location means the fixup does not point at a known
                    ' branch, call or DPTR load.
                    Case Else
                        Dim position = fcallAsJmpOrCall.Position()
                        errorMessage = String.Format(StringProvider.Strings.Assembler.ErrorsWarningsMessages.CantResolveJumpTarget, fcallAsJmpOrCall.ConstantName())
                        ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
                End Select
            Catch exOutOfRange As ArgumentOutOfRangeException
                Dim position = fcallAsJmpOrCall.Position()
                errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
            Catch exMemOverwrite As CodedErrors.CodedException
                Dim position = fcallAsJmpOrCall.Position()

                errorMessage = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                ParserResult.ErrorList.Add(position.FilePath, position.LineNumber, position.ColumnNumber, errorMessage)
            End Try
        Next

    End Sub

    Public Sub AddUnknownIdentifierError(ByVal unknownIdentifier As String, ByVal position As Location)
        If unknownIdentifier Is Nothing Then
            System.Diagnostics.Debugger.Break()
        End If

        Dim message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & " """ & unknownIdentifier & """."
        ' The pattern is anchored at the start, so only a name beginning with a digit (a number
        ' literal) gets AsmError031 in place of AsmError001.
        If Regex.IsMatch(unknownIdentifier, "^\d") Then
            ' yes, numbers are still not a constant expression.
            message = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError031
        End If
        ' Errors added here use the Original fields of the location.
        Me.ErrorList.Add(position.OriginalFilePath, position.OriginalLineNumber, position.OriginalColumnNumber, message)
    End Sub

    Public Sub AddError(ByVal aDescription As String, ByVal position As Location)
        ' Errors added here are always recorded as syntax errors, which makes GenerateCode skip
        ' its unknown identifier check.
        Me.ErrorList.Add(New BxAssemblerError(position.OriginalFilePath, position.OriginalLineNumber, position.OriginalColumnNumber, aDescription, BxAssemblerErrorType.SyntaxError))
    End Sub

#End Region

End Class
End Namespace
