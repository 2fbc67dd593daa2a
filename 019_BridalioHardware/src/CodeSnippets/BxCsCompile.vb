' Minimal form of the code snippet compiler's driver parts (issue 16 completes the compiler).
Imports Bridalio.Shared

''' <summary>The keyword texts of the snippet language.</summary>
Public NotInheritable Class Keywords
    Private Sub New()
    End Sub

    ''' <summary>The special statements (voltages, pins, chip transfers, display).</summary>
    Public NotInheritable Class Special
        Private Sub New()
        End Sub
        Public Const Voltage As String = "Voltage"
        Public Const Voltage2 As String = "Voltage2"
        Public Const Calibrate As String = "Calibrate"
        Public Const VCC As String = "VCC"
        Public Const VCCIO As String = "VCCIO"
        Public Const VPP As String = "VPP"
        Public Const VHH As String = "VHH"
        Public Const V1 As String = "V1"
        Public Const V2 As String = "V2"
        Public Const IMAX As String = "IMAX"
        Public Const IRQ As String = "IRQ"
        Public Const LCD As String = "LCD"
        Public Const Load As String = "Load"
        Public Const Store As String = "Store"
        Public Const Pin As String = "Pin"
        Public Const ReadChip As String = "ReadChip"
        Public Const DriveChip As String = "DriveChip"
        Public Const BXDATAV As String = "BXDATAV"
        Public Const BXENA As String = "BXENA"
    End Class
End Class

''' <summary>What a snippet variable is: a register variable or a named constant register.</summary>
Public Enum BxCsVariableTypes
    Variable = 0
    Constant
End Enum

''' <summary>Operand helpers of the statement compilers.</summary>
Public NotInheritable Class BxCsUtilities
    Private Sub New()
    End Sub

    ''' <summary>What an operand token is: a number, a variable, a function, a wait time or a frequency.</summary>
    Public Shared Function GetOperandType(csDs As BxCodeSnippetDataSet, token As String) As BxCsOperandType
        If String.IsNullOrEmpty(token) Then Return BxCsOperandType.Unknown
        If csDs.VariableExistsInScope(token) Then Return BxCsOperandType.Variable
        If csDs.CsFunctions.ContainsKey(token) Then Return BxCsOperandType.Function
        Dim isNumber As Boolean
        Formating.ConvertToDecimal(token, isNumber)
        If isNumber Then Return BxCsOperandType.Number
        If Number.ConvertWaitStringToNanoseconds(token) >= 0 Then Return BxCsOperandType.ConstantWait
        If token.EndsWith("Hz", StringComparison.OrdinalIgnoreCase) Then Return BxCsOperandType.Frequency
        Return BxCsOperandType.Unknown
    End Function

    ''' <summary>The value of a number token (decimal or hex).</summary>
    Public Shared Function GetOperandValue(csDs As BxCodeSnippetDataSet, token As String) As Long
        Dim isNumber As Boolean
        Dim value As Long = CLng(Formating.ConvertToDecimal(token, isNumber))
        If Not isNumber Then csDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
        Return value
    End Function
End Class

''' <summary>The statement loop: compiles statement after statement until the end or the closing brace of a block.</summary>
Public NotInheritable Class BxCsCompile
    Private Sub New()
    End Sub

    Public Shared Sub Compile(csDs As BxCodeSnippetDataSet, insideBlock As Boolean)
        Do While csDs.CompilerError = BxCsCompilerErrors.NoError AndAlso csDs.Token <> ""
            If insideBlock AndAlso csDs.Token = "}" Then Return
            csDs.TokenCompiled = False
            csDs.TokenConsumed = 0
            Select Case csDs.Token
                Case "do" : BxCsDoLoop.Compile(csDs)
                Case "for" : BxCsForLoop.Compile(csDs)
                Case "while" : BxCsWhile.Compile(csDs)
                Case "if" : BxCsIfStatement.Compile(csDs)
                Case "switch" : BxCsSwitchCase.Compile(csDs)
                Case "break" : BxCsBreak.Compile(csDs)
                Case "wait" : BxCsWait.Compile(csDs)
                Case "return" : BxCsReturn.Compile(csDs)
                Case ";"
                    csDs.TokenCompiled = True
                    csDs.TokenConsumed = 1
                Case Else
                    If csDs.CsFunctions.ContainsKey(csDs.Token) Then
                        csDs.TokenConsumed = BxCsCall.Compile(csDs, 0, False)
                        csDs.TokenCompiled = True
                    ElseIf csDs.VariableExistsInScope(csDs.Token) Then
                        BxCsCombinate.Compile(csDs)
                    Else
                        BxCsSpecials.Compile(csDs)
                    End If
            End Select
            If csDs.CompilerError <> BxCsCompilerErrors.NoError Then Return
            If Not csDs.TokenCompiled Then
                csDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                Return
            End If
            If Not csDs.GotoNextFreshToken() Then Return
        Loop
    End Sub
End Class

''' <summary>
''' Compiles the condition "(a op b)" or "(a)" after if or while into a compare-and-jump command;
''' the caller puts in the jump target. With jumpIfTrue the command jumps when the condition holds,
''' otherwise when it does not. Nothing (with the compiler error set) for a malformed condition.
''' </summary>
Public NotInheritable Class BxCsCompareExpression
    Private Sub New()
    End Sub

    Public Shared Function Compile(csDs As BxCodeSnippetDataSet, jumpIfTrue As Boolean) As BxCodesnippetCommand
        If csDs.Token(1) <> "(" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return Nothing
        End If
        Dim a As BxCodeVariable = If(csDs.VariableExistsInScope(csDs.Token(2)), csDs.GetVariable(csDs.Token(2)), Nothing)
        If a Is Nothing Then
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
            Return Nothing
        End If
        Dim equal As Boolean
        Dim operand As String
        If csDs.Token(3) = ")" Then
            ' (a) holds when a is not 0.
            equal = False
            operand = "0"
        ElseIf csDs.Token(3) = "==" OrElse csDs.Token(3) = "!=" Then
            equal = csDs.Token(3) = "=="
            operand = csDs.Token(4)
            If csDs.Token(5) <> ")" Then
                csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                Return Nothing
            End If
        Else
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
            Return Nothing
        End If
        Dim jumpOnEqual As Boolean = (equal = jumpIfTrue)
        Dim command As BxCodesnippetCommand
        If csDs.VariableExistsInScope(operand) Then
            command = csDs.GetNewSnippetCommand(If(jumpOnEqual, BxCsCommands.CMPJER, BxCsCommands.CMPJNER), BxCsSpecialCommands.NONE)
            command.InsertRegister1(a)
            command.InsertRegister2(csDs.GetVariable(operand))
        Else
            command = csDs.GetNewSnippetCommand(If(jumpOnEqual, BxCsCommands.CMPJE, BxCsCommands.CMPJNE), BxCsSpecialCommands.NONE)
            command.InsertRegister1(a)
            command.Insert32BitDataValue(BxCsUtilities.GetOperandValue(csDs, operand))
        End If
        Return command
    End Function
End Class

''' <summary>Compiles a variable declaration "name = value;" in a for loop's start part.</summary>
Public NotInheritable Class BxCsAllocation
    Private Sub New()
    End Sub

    Public Shared Sub Compile(csDs As BxCodeSnippetDataSet)
        If Not csDs.VariableExistsInScope(csDs.Token) Then
            csDs.Variables(csDs.Token) = New BxCodeVariable(csDs.Token, csDs.Variables.Count)
        End If
        BxCsCombinate.Compile(csDs)
    End Sub
End Class
