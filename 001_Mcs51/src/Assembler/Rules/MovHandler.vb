Option Explicit On

Imports Bridalio.MCS51.Assembler

Imports Bridalio.Shared.Text

Imports Bridalio.Parser
Imports Bridalio.Localizer
Imports App.Assembler.OperandModels
Imports BranchEncodings
Imports BranchFixups
Imports CodedErrors
Imports Conditions

Namespace Assembler.Rules
''' <summary>
''' Translates one counted loop rule. Token positions 1, 3, 5, 6, 8 and 9 are fixed by the grammar
''' rule.
''' </summary>
Friend Class MovHandler
    Inherits HandleTokenRuleStrategy

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="MovHandler" /> class.
    ''' </summary>
    ''' <param name="codeGenerator">The code generator.</param>
    Public Sub New(ByVal codeGenerator As CodeGenerator)
        _CodeGenerator = codeGenerator
    End Sub

#End Region
#Region "Private Fields"

    Private _CodeGenerator As CodeGenerator

#End Region

#Region "Public Methods"

    Public Overrides Sub HandleToken(ByVal token As Token)
        ' DirectCast selects the private NonterminalToken overload instead of recursing. A
        ' terminal token throws InvalidCastException.
        HandleToken(DirectCast(token, NonterminalToken))
    End Sub
#End Region
#Region "Private Methods"

    ''' <summary>
    ''' Records the statement start. The column offset comes from the first child nonterminal with
    ''' rule id 13, e.g. its column 12 minus first column 5 gives 7.
    ''' </summary>
    Private Sub AddDebugInfo(ByVal rule As NonterminalToken)
        Dim OpCodeStartColumnNumber As Integer = -1
        Dim firstToken = DirectCast(rule.Tokens(0), TerminalToken)
        Dim absoluteColumnNumber As Integer = firstToken.Location.ColumnNr
        Dim lineNumber As Integer = firstToken.Location.OriginalLineNumber
        Dim filePath As String = firstToken.Location.OriginalFilePath

        For i = 1 To rule.Tokens.Length - 1
            If TypeOf rule.Tokens(i) Is NonterminalToken Then
                If (DirectCast(rule.Tokens(i), NonterminalToken).Rule.Id = RuleConstants.Rule_Nl_Newline) Then
                    OpCodeStartColumnNumber = CInt(rule.Tokens(i).UserObject - absoluteColumnNumber)
                    Exit For
                End If
            End If
        Next

        ' Without a matching child no offset is known, so this throws rather than record a wrong
        ' column.
        If OpCodeStartColumnNumber = -1 Then
            Throw New NotSupportedException("Rule Terminals(x) and .. EndTerminals Not Implemented")
        End If

        _CodeGenerator.DebugInfo.Add(New DebugInfoEntry(_CodeGenerator.Segment.CursorPosition(),
                                                        filePath,
                                                        lineNumber,
                                                        absoluteColumnNumber,
                                                        OpCodeStartColumnNumber,
                                                        True,
                                                        True,
                                                        False,
                                                        False))
    End Sub

    Private Overloads Sub HandleToken(ByVal nodeRule As NonterminalToken)

        Dim terminal As TerminalToken = TryCast(nodeRule.Tokens(0), TerminalToken)
        Dim pos As Location = terminal.Location
        Dim rawPos = terminal.Location.ToExactRawPosition

        ' This entry maps the initial assignment.
        If _CodeGenerator.EmitDebugInfo Then
            AddDebugInfo(nodeRule)
        End If

        Dim assignExpressionValue = New OperandPair(
                DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue),
                DirectCast(nodeRule.Tokens(3).UserObject, ExpressionValue),
                rawPos)


        ' Memory write failures are reported as errors, so translation continues.
        Try
            ' Written before the loop address is taken, so the initial value is assigned only
            ' once.
            _CodeGenerator.Encoder.Handle(assignExpressionValue)
        Catch ex As ArgumentOutOfRangeException
            Dim msg = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
            _CodeGenerator.AddError(msg, terminal.Location)
        Catch ex As CodedException
            Dim msg = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
            _CodeGenerator.AddError(msg, terminal.Location)
        End Try

        ' Second entry at the new cursor maps the loop start, where the bound check follows.
        If _CodeGenerator.EmitDebugInfo Then
            AddDebugInfo(nodeRule)
        End If

        ' Without a step part the step stays 1.
        Dim count = 1
        Dim numExpr As ExpressionValue
        If (TypeOf nodeRule.Tokens(6) Is NonterminalToken) Then
            If DirectCast(nodeRule.Tokens(6), NonterminalToken).Rule.Id = RuleConstants.Rule_Stepopt_Step Then
                Dim expPart = DirectCast(nodeRule.Tokens(6), NonterminalToken)

                numExpr = (DirectCast(expPart.Tokens(1).UserObject, ExpressionValue))


                ' The step picks the direction and the emitted opcodes at assembly time, so it
                ' must be constant.
                If (numExpr.Typ = ExpressionType.Constant) Then
                    count = numExpr.Value
                Else
                    'error handling
                    Throw New ArgumentException("DO count statement must contain a constant value.")
                End If


            End If

        End If

        Dim jumpAdr As BranchEncoding
        ' The back jump targets the bound check, so each pass rechecks the bound.
        jumpAdr.SetAddress(_CodeGenerator.Segment.CursorPosition())
        Dim backJumpInfo As BranchFixup

        ' Body size plus the trailer size (10 bytes, or 11 to 12 for a direct-address variable with
        ' a step above 1 or below -1) is compared with 127, the farthest forward signed 8-bit offset.
        ' With a 10-byte trailer a 118-byte body gives 128 and selects the longer form.
        Dim trailerSize As Integer = 10
        Select Case DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue).Typ
            Case ExpressionType.aR0,
                 ExpressionType.aR1,
                 ExpressionType.aR2,
                 ExpressionType.aR3,
                 ExpressionType.aR4,
                 ExpressionType.aR5,
                 ExpressionType.aR6,
                 ExpressionType.aR7,
                 ExpressionType.DATA,
                 ExpressionType.Constant
                trailerSize = If(count > 1, 11, If(count < -1, 12, 10))
        End Select
        Dim useTwoByteJump As Boolean = If(MemoryUsageCalculator.CalcMemoryUsageOfNode(nodeRule.Tokens(8)) + trailerSize > 127, True, False)

        Try
            ' A positive step loops while the variable is at most the bound, a negative one while
            ' at least. Step 0 registers no check.
            Select Case count
                Case > 0
                    Dim cv = New CompareCondition(DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue),
                                                  DirectCast(nodeRule.Tokens(5).UserObject, ExpressionValue),
                                                  CompOperator.LessEqual, useTwoByteJump, rawPos)


                    backJumpInfo = _CodeGenerator.Writer.Resolve(cv)


                Case < 0
                    Dim cv = New CompareCondition(DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue),
                                                  DirectCast(nodeRule.Tokens(5).UserObject, ExpressionValue),
                                                  CompOperator.GreaterEqual, useTwoByteJump, rawPos)

                    backJumpInfo = _CodeGenerator.Writer.Resolve(cv)

                Case Else


                    backJumpInfo = Nothing


            End Select
        Catch ex As ArgumentException
            Dim msg = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
            _CodeGenerator.AddError(msg, terminal.Location)
            backJumpInfo = New BranchFixup(BranchKind.BranchKind.Absolute, _
                                     0, rawPos)
        End Try


        With _CodeGenerator
            .DispatchNonterminal(nodeRule.Tokens(8))
        End With

        ' Maps the step and back jump to the end keyword, with the last flag set.
        If _CodeGenerator.EmitDebugInfo Then
            Dim EndTerminalToken = DirectCast(nodeRule.Tokens(9), TerminalToken)
            Const STATEMENTLENGTH = 4

            Dim OpCodeStartColumnNumber = EndTerminalToken.Location.OriginalColumnNumber

            Dim lineNumber = EndTerminalToken.Location.OriginalLineNumber
            Dim filePath = EndTerminalToken.Location.OriginalFilePath

            _CodeGenerator.DebugInfo.Add(New DebugInfoEntry(_CodeGenerator.Segment.CursorPosition(),
                                                            filePath,
                                                            lineNumber,
                                                            OpCodeStartColumnNumber,
                                                            STATEMENTLENGTH,
                                                            True,
                                                            True,
                                                            False,
                                                            True))
        End If

        Try
            Select Case DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue).Typ
                Case ExpressionType.Accu
                    ' ADD, or CLR C plus SUBB, sets carry on overflow or borrow. JC +3 then skips
                    ' the 3-byte LJMP and leaves the loop.
                    Select Case count
                        Case > 1
                            ' The step is masked to one byte, e.g. 300 becomes 44.
                            _CodeGenerator.Segment.LoadContent(New Byte() {&H24, CByte(count And 255), &H40, &H3})
                        Case 1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&H4}) ':inc A
                        Case -1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&H14}) ':dec A
                        Case < -1
                            ' CLR C comes first because SUBB also subtracts the carry.
                            _CodeGenerator.Segment.LoadContent(New Byte() {&HC3, &H94, CByte(Math.Abs(count) And 255), &H40, &H3})
                    End Select
                Case ExpressionType.aR0,
                     ExpressionType.aR1,
                     ExpressionType.aR2,
                     ExpressionType.aR3,
                     ExpressionType.aR4,
                     ExpressionType.aR5,
                     ExpressionType.aR6,
                     ExpressionType.aR7,
                     ExpressionType.DATA,
                     ExpressionType.Constant
                    ' The value is masked to one byte as the direct address for XCH, INC and DEC.
                    Dim regValue = CByte(DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue).Value And 255)

                    Select Case count
                        Case > 1
                            ' XCH leaves carry untouched, so swapping A back keeps the ADD carry
                            ' for JC.
                            _CodeGenerator.Segment.LoadContent(New Byte() {&HC5, regValue, &H24, CByte(count And 255), &HC5, regValue, &H40, &H3})
                        Case 1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&H5, regValue})
                        Case -1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&H15, regValue})
                        Case < -1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&HC3, &HC5, regValue, &H94, CByte(Math.Abs(count) And 255), &HC5, regValue, &H40, &H3})
                    End Select
                Case ExpressionType.R0,
                     ExpressionType.R1,
                     ExpressionType.R2,
                     ExpressionType.R3,
                     ExpressionType.R4,
                     ExpressionType.R5,
                     ExpressionType.R6,
                     ExpressionType.R7
                    ' The result is added to the Rn opcode bases, so it must be 0 to 7 for R0 to
                    ' R7.
                    Dim regValue = CInt(DirectCast(nodeRule.Tokens(1).UserObject, ExpressionValue).Typ) - ExpressionType.R0

                    Select Case count
                        Case > 1
                            _CodeGenerator.Segment.LoadContent(New Byte() {CByte(&HC8 + regValue), &H24, CByte(count And 255), CByte(&HC8 + regValue), &H40, &H3})

                        Case 1
                            _CodeGenerator.Segment.LoadContent(New Byte() {CByte(&H8 + regValue)})

                        Case -1
                            _CodeGenerator.Segment.LoadContent(New Byte() {CByte(&H18 + regValue)})

                        Case < -1
                            _CodeGenerator.Segment.LoadContent(New Byte() {&HC3, CByte(&HC8 + regValue), &H94, CByte(Math.Abs(count) And 255), CByte(&HC8 + regValue), &H40, &H3})

                    End Select
            End Select
            ' LJMP takes the high byte then the low byte. It must stay exactly 3 bytes directly
            ' after each JC +3.
            _CodeGenerator.Segment.LoadContent(New Byte() {&H2, jumpAdr.HighByte(), jumpAdr.LowByte()})
        Catch ex As ArgumentOutOfRangeException
            Dim msg = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
            _CodeGenerator.AddError(msg, terminal.Location)
        Catch ex As CodedException
            Dim msg = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
            _CodeGenerator.AddError(msg, terminal.Location)
        End Try

        ' Encoded after the back jump, so the cursor then lies past the whole loop.
        _CodeGenerator.EncodeBranch(backJumpInfo)

    End Sub
#End Region
End Class
End Namespace
