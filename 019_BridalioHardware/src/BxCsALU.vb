Option Strict On
Option Explicit On
Option Infer Off

Public Class BxCsALU
    ''' <summary>
    ''' Compiles "target op operand [op operand ...]" starting at the operator token TokenPosition
    ''' and returns the position of the closing ";" or ")". Error paths return 0.
    ''' </summary>
    Friend Shared Function Compile(ByVal CsDs As BxCodeSnippetDataset,
                                   ByVal TokenPosition As Integer,
                                   ByVal TargetVariable As BxCodeVariable) As Integer
        Dim ValueB As Long
        Dim Command As BxCodesnippetCommand = Nothing
        Dim OperandType As BxCsOperandType
        Dim BreaktoCompile As Boolean
        Dim ReverseOperand2Value As Boolean
        Dim NegateCommand As Boolean
        Dim ComplementApplied As Boolean
        Dim OperandBVariable As BxCodeVariable = Nothing
        Dim Token As String = CsDs.Token(TokenPosition)

        If TargetVariable Is Nothing Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return 0
        End If

        ' a) Find unar operators with ValueB
        If CsDs.Token(TokenPosition + 1) = "~" Then
            ReverseOperand2Value = True
            TokenPosition += 1
        End If
        If CsDs.Token(TokenPosition + 1) = "-" Then
            NegateCommand = True
            TokenPosition += 1
        End If

        ' b) Find unary operators without ValueB
        Select Case Token

            ' 1) Variable++ or variable-- cases
            Case "++" : Command = CsDs.GetNewSnippetCommand(BxCsCommands.ADD, BxCsSpecialCommands.NONE)
                OperandType = BxCsOperandType.Number
                ValueB = 1

            Case "--" : Command = CsDs.GetNewSnippetCommand(BxCsCommands.SUBB, BxCsSpecialCommands.NONE)
                OperandType = BxCsOperandType.Number
                ValueB = 1

            Case Else
                ' 2) Else ValueB is a new term
                OperandType = BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition + 1))

                Select Case OperandType
                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        ValueB = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition + 1))
                        ' Values above the unsigned 32-bit maximum are rejected because the data
                        ' field written later holds 32 bits.
                        If ValueB > UInteger.MaxValue Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                            Exit Function
                        End If
                    Case BxCsOperandType.Variable
                        OperandBVariable = CsDs.GetVariable(CsDs.Token(TokenPosition + 1))
                    Case BxCsOperandType.Function
                        OperandBVariable = CsDs.GetVariable("CompilerWorkingRegister")
                    Case Else
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Function
                End Select

                If OperandType = BxCsOperandType.Function Then
                    ' Do not Use BxcsSdCall.CompileFunktionCall, because sideeffects of return value are wanted!
                    Dim PositionAfterToken As Integer = BxCsCall.Compile(CsDs, TokenPosition + 1, True)
                    If CsDs.CompilerError <> BxCsCompilerErrors.NoError Then Exit Function
                    TokenPosition = PositionAfterToken - 2
                End If

        End Select

        ' e) Calculate operations on several ValueB. The terms have been concatenated to ValueB using
        '      ReverseOperand2Value, Negate and CommandCandidateValue
        If NegateCommand Then
            ' A "-" in front of a register or function operand cannot be encoded.
            If OperandType = BxCsOperandType.Variable OrElse OperandType = BxCsOperandType.Function Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Function
            End If
            ' Negation is applied before folding, so "x = -5 + 2" folds to -3.
            ValueB *= -1
            NegateCommand = False
        End If

        Dim TermFollows As Boolean
        Select Case OperandType
            Case BxCsOperandType.Number
                ' Only plain numbers fold, strictly left to right with no precedence: "x = 2 + 3 *
                ' 4" gives 20. Folding stops at "&", "|", "&=", "|=" and at any non-number term,
                ' and the recursive call below compiles the rest.
                Do
                    TermFollows = False

                    Select Case CsDs.Token(TokenPosition + 2)
                        Case "+", "-", "&", "|", "&=", "|=", "*", "/", ">>", "<<"
                            If BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition + 3)) = BxCsOperandType.Number Then
                                Dim ValueC As Long = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition + 3))
                                Select Case CsDs.Token(TokenPosition + 2)
                                    Case "+"
                                        ' The folded value is later applied with the statement's
                                        ' operator, so under "-" a following "+" shrinks it: "x -
                                        ' 5 + 2" gives SUBB 3 and "x - 5 - 2" gives SUBB 7.
                                        Select Case Token
                                            Case "=", "+", "&", "|", "&=", "|="
                                                ValueB += ValueC
                                                TermFollows = True
                                            Case "-"
                                                ValueB -= ValueC
                                                TermFollows = True
                                        End Select
                                    Case "-"
                                        Select Case Token
                                            Case "=", "+", "&=", "|="
                                                ValueB -= ValueC
                                                TermFollows = True
                                            Case "-"
                                                ValueB += ValueC
                                                TermFollows = True
                                        End Select
                                    Case "/"
                                        ' Division rounds up: 7 / 2 folds to 4.
                                        ValueB = CLng(Math.Ceiling(CDbl(ValueB) / CDbl(ValueC)))
                                        TermFollows = True
                                    Case "*"
                                        ValueB *= ValueC
                                        TermFollows = True
                                    Case ">>"
                                        ValueB = ValueB >> CInt(ValueC)
                                        TermFollows = True
                                    Case "<<"
                                        ValueB = ValueB << CInt(ValueC)
                                        TermFollows = True
                                End Select

                            End If
                    End Select
                    ' Skips the folded operator and operand.
                    If TermFollows Then TokenPosition += 2
                Loop While TermFollows
        End Select

        ' f) Create the instruction 
        Select Case Token
            Case "=", "return", "Store"
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable

                        ' Copying a register onto itself emits no command.
                        If OperandBVariable Is TargetVariable Then
                            BreaktoCompile = True
                        Else
                            Command = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                        End If

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                End Select

            Case "+", "+="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ADDR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ADD, BxCsSpecialCommands.NONE)
                End Select

            Case "-", "-="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SUBBR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SUBB, BxCsSpecialCommands.NONE)
                End Select

            Case "&", "&="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ANLR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ANL, BxCsSpecialCommands.NONE)
                End Select

            Case "|", "|="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ORLR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.ORL, BxCsSpecialCommands.NONE)
                End Select

            Case "^", "^="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.XRLR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.XRL, BxCsSpecialCommands.NONE)
                End Select

            Case "<<", "<<="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)
                End Select

            Case ">>", ">>="
                Select Case OperandType
                    Case BxCsOperandType.Function, BxCsOperandType.Variable
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SR, BxCsSpecialCommands.NONE)

                    Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                        Command = CsDs.GetNewSnippetCommand(BxCsCommands.SR, BxCsSpecialCommands.NONE)
                End Select
        End Select

        If OperandType = BxCsOperandType.Unknown Then
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Exit Function
        End If

        If Not BreaktoCompile Then
            If Command Is Nothing Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Function
            End If

            ' g) Write the command into the command string

            Command.InsertRegister1(TargetVariable)

            Select Case Token
                Case "<<", ">>", "<<=", ">>="
                    If OperandType = BxCsOperandType.Variable Then
                        ' These indices are absolute and assume the statement starts at token 0.
                        ' In "x <<= y" the shift count is token 2, and in "x = x << y" it is token
                        ' 4.
                        If Token = "<<=" OrElse Token = ">>=" Then
                            Command.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))
                        Else
                            Command.InsertRegister2(CsDs.GetVariable(CsDs.Token(4)))
                        End If
                    Else

                        ' A constant shift count goes into an 8-bit field, so it must not exceed
                        ' 255.
                        If ValueB > 255 Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                            Exit Function
                        End If

                        Command.Insert8BitValue(CByte(ValueB))
                    End If

                Case Else
                    Select Case OperandType
                        Case BxCsOperandType.Function, BxCsOperandType.Variable
                            Command.InsertRegister2(OperandBVariable)

                            If ReverseOperand2Value Then
                                MsgBox("Inverting operands not supported until now!")
                            End If

                        Case Else
                            If ReverseOperand2Value Then
                                ' Takes the bitwise complement of the 64-bit value, so ~0 becomes
                                ' -1. ComplementApplied records that the "~" was applied.
                                ValueB = Not ValueB
                                ComplementApplied = True
                            End If
                            Command.Insert32BitDataValue(ValueB)
                    End Select


            End Select
        End If

        ' "x++" and "x--" consume one token and must end with ";" or ")". Otherwise 0 is returned.
        If Token = "++" OrElse Token = "--" Then
            TokenPosition += 1
            If CsDs.Token(TokenPosition) <> ";" And CsDs.Token(TokenPosition) <> ")" Then
                Exit Function
            End If
        Else
            TokenPosition += 2
            ' A further operator compiles against the same target, so "x = y + 3" emits MOVR and
            ' then ADD.
            If CsDs.Token(TokenPosition) <> ";" And CsDs.Token(TokenPosition) <> ")" Then TokenPosition = Compile(CsDs, TokenPosition, TargetVariable)
        End If

        ' A "~" that was never applied, as on a register operand or a shift, is a syntax error.
        If ReverseOperand2Value And Not ComplementApplied Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Function
        End If

        Compile = TokenPosition

    End Function

End Class
