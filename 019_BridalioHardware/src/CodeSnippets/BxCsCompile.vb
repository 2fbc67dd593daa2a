' The code snippet compiler's statement loop and the parts the BxCs* statement compilers share:
' keywords, operands, conditions, declarations and functions.
Imports Bridalio.Shared

''' <summary>The keyword texts of the snippet language.</summary>
Public NotInheritable Class Keywords
    Private Sub New()
    End Sub

    ''' <summary>The special statements (voltages, pins, chip transfers, interrupts).</summary>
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
        ''' <summary>PinConnect [pins] = state; (BxCsPinConnect).</summary>
        Public Const PinConnect As String = "PinConnect"
        ''' <summary>PinDriver [pins] = driver [+ pull]; (BxCsPinDriver).</summary>
        Public Const PinDriver As String = "PinDriver"
    End Class
End Class

''' <summary>What a snippet variable is: a register variable or one of the machine's own registers.</summary>
Public Enum BxCsVariableTypes
    Variable = 0
    Constant
End Enum

''' <summary>Operand helpers of the statement compilers.</summary>
Public NotInheritable Class BxCsUtilities
    Private Sub New()
    End Sub

    ''' <summary>A decimal or hex (0x1F, &amp;H1F, 1Fh) number; False for any other text.</summary>
    Friend Shared Function TryParseNumber(token As String, ByRef value As Long) As Boolean
        If String.IsNullOrEmpty(token) Then Return False
        Dim t As String = token.Trim()
        Dim hex As Boolean = False
        If t.StartsWith("0x", StringComparison.OrdinalIgnoreCase) OrElse t.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
            t = t.Substring(2)
            hex = True
        ElseIf t.Length > 1 AndAlso t.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
            t = t.Substring(0, t.Length - 1)
            hex = True
        End If
        If hex Then Return Long.TryParse(t, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, value)
        Return Long.TryParse(t, Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture, value)
    End Function

    ''' <summary>A frequency (as 100Hz, 4kHz, 2MHz) in Hz; False for any other text.</summary>
    Private Shared Function TryParseFrequency(token As String, ByRef value As Long) As Boolean
        Dim m = System.Text.RegularExpressions.Regex.Match(If(token, ""), "^(\d+(?:\.\d+)?)(k|M)?Hz$")
        If Not m.Success Then Return False
        Dim f As Double = Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
        If m.Groups(2).Value = "k" Then f *= 1000
        If m.Groups(2).Value = "M" Then f *= 1000000
        value = CLng(f)
        Return True
    End Function

    ''' <summary>What an operand token is: a variable, a function, a number, a wait time or a frequency.</summary>
    Public Shared Function GetOperandType(csDs As BxCodeSnippetDataSet, token As String) As BxCsOperandType
        If String.IsNullOrEmpty(token) Then Return BxCsOperandType.Unknown
        If csDs.VariableExistsInScope(token) Then Return BxCsOperandType.Variable
        If csDs.CsFunctions.ContainsKey(token) Then Return BxCsOperandType.Function
        Dim value As Long
        If TryParseNumber(token, value) Then Return BxCsOperandType.Number
        If Number.ConvertWaitStringToNanoseconds(token) >= 0 Then Return BxCsOperandType.ConstantWait
        If TryParseFrequency(token, value) Then Return BxCsOperandType.Frequency
        Return BxCsOperandType.Unknown
    End Function

    ''' <summary>The value of a number (or frequency) token; 0 with the error WrongParameterValue for any other.</summary>
    Public Shared Function GetOperandValue(csDs As BxCodeSnippetDataSet, token As String) As Long
        Dim value As Long
        If TryParseNumber(token, value) OrElse TryParseFrequency(token, value) Then Return value
        csDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
        Return 0
    End Function
End Class

''' <summary>
''' The statement loop. With insideBlock it first moves over the TokenConsumed tokens of the
''' statement head that called it, then compiles a block in braces (up to its closing brace, which
''' is left current) or one statement (its semicolon is left current). Without, it compiles the
''' statements from the current token to the end, a closing brace, or the next case of a switch.
''' </summary>
Public NotInheritable Class BxCsCompile
    Private Sub New()
    End Sub

    Public Shared Sub Compile(csDs As BxCodeSnippetDataSet, insideBlock As Boolean)
        Dim singleStatement As Boolean = False
        If insideBlock Then
            If Not csDs.GotoNextFreshToken() Then
                csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                Return
            End If
            If csDs.Token = "{" Then
                csDs.TokenConsumed = 1
                csDs.GotoNextFreshToken()
            Else
                singleStatement = True
            End If
        End If
        Do While csDs.CompilerError = BxCsCompilerErrors.NoError AndAlso csDs.Token IsNot Nothing
            If csDs.Token = "}" Then Return
            If Not singleStatement AndAlso (csDs.Token = "case" OrElse csDs.Token = "default") Then Return
            csDs.TokenCompiled = False
            csDs.TokenConsumed = 0
            Select Case csDs.Token
                Case "do" : BxCsDoLoop.Compile(csDs)
                Case "for" : BxCsForLoop.Compile(csDs)
                Case "while" : BxCsWhile.Compile(csDs)
                Case "if" : BxCsIfStatement.Compile(csDs)
                Case "switch" : BxCsSwitchCase.Compile(csDs)
                Case "break" : BxCsBreak.Compile(csDs)
                Case "continue" : CompileContinue(csDs)
                Case "wait" : BxCsWait.Compile(csDs)
                Case "return" : BxCsReturn.Compile(csDs)
                Case "int", "long", "void" : BxCsDeclaration.Compile(csDs)
                Case Keywords.Special.PinConnect : BxCsPinConnect.Compile(csDs)
                Case Keywords.Special.PinDriver : BxCsPinDriver.Compile(csDs)
                Case "{"
                    Compile(csDs, True)
                    If csDs.Token = "}" Then
                        csDs.TokenConsumed = 1
                        csDs.TokenCompiled = True
                    End If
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
            If Not csDs.GotoNextFreshToken() Then Exit Do
            If singleStatement Then Return
        Loop
        ' A block ends at its closing brace, not at the end of the snippet.
        If insideBlock AndAlso Not singleStatement Then csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
    End Sub

    ''' <summary>"continue;": a jump the innermost loop points at its next round.</summary>
    Private Shared Sub CompileContinue(csDs As BxCodeSnippetDataSet)
        If csDs.Token(1) <> ";" Then
            csDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Return
        End If
        If csDs.LoopBreakAndContinueList.Count = 0 Then
            csDs.SetCompilerError(BxCsCompilerErrors.BreakOutsideLoop)
            Return
        End If
        Dim jump As BxCodesnippetCommand = csDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
        csDs.LoopBreakAndContinueList(csDs.LoopBreakAndContinueList.Count - 1).ContinueCollection.Add(jump)
        csDs.TokenCompiled = True
        csDs.TokenConsumed = 1
    End Sub
End Class

''' <summary>
''' Compiles the condition after if or while (the keyword is the current token) into one command:
''' "(a)" holds when a is not 0, "(a == b)" and "(a != b)" compare variables and numbers,
''' "(a ++ != b)" and "(a -- != b)" count a first, and "(Pin [n] == 1)" tests a pin. The caller puts
''' in the jump target: with jumpIfTrue the command jumps when the condition holds, otherwise when it
''' does not. A condition of numbers only gives a command NONE marked CompareConstantTrue or
''' CompareConstantFalse. Nothing (with the compiler error set) for a malformed condition.
''' </summary>
Public NotInheritable Class BxCsCompareExpression
    Private Sub New()
    End Sub

    Public Shared Function Compile(csDs As BxCodeSnippetDataSet, jumpIfTrue As Boolean) As BxCodesnippetCommand
        If csDs.Token(1) <> "(" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return Nothing
        End If
        If csDs.Token(2) = Keywords.Special.Pin Then Return CompilePin(csDs, jumpIfTrue)

        Dim first As Integer = 2
        Dim a As String = csDs.Token(2)
        Dim op As String
        Dim b As String
        Dim count As String = Nothing
        If csDs.Token(3) = ")" Then
            op = "!="
            b = "0"
        ElseIf csDs.Token(3) = "++" OrElse csDs.Token(3) = "--" Then
            count = csDs.Token(3)
            op = csDs.Token(4)
            b = csDs.Token(5)
            If csDs.Token(6) <> ")" Then
                csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                Return Nothing
            End If
        Else
            op = csDs.Token(3)
            b = csDs.Token(4)
            If csDs.Token(5) <> ")" Then
                csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                Return Nothing
            End If
        End If
        If op <> "==" AndAlso op <> "!=" Then
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
            Return Nothing
        End If

        ' A number on the left is compared the other way round.
        If Not csDs.VariableExistsInScope(a) AndAlso csDs.VariableExistsInScope(b) AndAlso count Is Nothing Then
            Dim t As String = a
            a = b
            b = t
        End If
        Dim equal As Boolean = (op = "==")
        Dim command As BxCodesnippetCommand
        If Not csDs.VariableExistsInScope(a) Then
            Dim x, y As Long
            If count IsNot Nothing OrElse Not BxCsUtilities.TryParseNumber(a, x) OrElse Not BxCsUtilities.TryParseNumber(b, y) Then
                csDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                Return Nothing
            End If
            command = csDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
            command.CompareConstantTrue = ((x = y) = equal)
            command.CompareConstantFalse = Not command.CompareConstantTrue
            Return command
        End If

        Dim variable As BxCodeVariable = csDs.GetVariable(a)
        If count IsNot Nothing Then
            command = csDs.GetNewSnippetCommand(If(count = "++", BxCsCommands.ADD, BxCsCommands.SUBB), BxCsSpecialCommands.NONE)
            command.InsertRegister1(variable)
            command.Insert32BitDataValue(1)
        End If
        Dim jumpOnEqual As Boolean = (equal = jumpIfTrue)
        If csDs.VariableExistsInScope(b) Then
            command = csDs.GetNewSnippetCommand(If(jumpOnEqual, BxCsCommands.CMPJER, BxCsCommands.CMPJNER), BxCsSpecialCommands.NONE)
            command.InsertRegister1(variable)
            command.InsertRegister2(csDs.GetVariable(b))
        ElseIf BxCsUtilities.GetOperandType(csDs, b) = BxCsOperandType.Number Then
            command = csDs.GetNewSnippetCommand(If(jumpOnEqual, BxCsCommands.CMPJE, BxCsCommands.CMPJNE), BxCsSpecialCommands.NONE)
            command.InsertRegister1(variable)
            command.Insert32BitDataValue(BxCsUtilities.GetOperandValue(csDs, b))
        Else
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Return Nothing
        End If
        Return command
    End Function

    ''' <summary>(Pin [n] == 1) and the like: JPHIGH or JPLOW at pin n.</summary>
    Private Shared Function CompilePin(csDs As BxCodeSnippetDataSet, jumpIfTrue As Boolean) As BxCodesnippetCommand
        If csDs.Token(3) <> "[" OrElse csDs.Token(5) <> "]" OrElse csDs.Token(8) <> ")" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return Nothing
        End If
        If (csDs.Token(6) <> "==" AndAlso csDs.Token(6) <> "!=") OrElse (csDs.Token(7) <> "0" AndAlso csDs.Token(7) <> "1") Then
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
            Return Nothing
        End If
        Dim pins As Byte() = csDs.GetPinNumbers(csDs.Token(4))
        If pins Is Nothing OrElse pins.Length = 0 Then
            csDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
            Return Nothing
        End If
        If pins.Length > 1 Then
            csDs.SetCompilerError(BxCsCompilerErrors.ComparingMultipleUsedPinNamesNotAllowed)
            Return Nothing
        End If
        If pins(0) < 1 OrElse pins(0) > 48 Then
            csDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow)
            Return Nothing
        End If
        ' The condition holds when the pin is high for "== 1" and "!= 0".
        Dim holdsWhenHigh As Boolean = (csDs.Token(6) = "==") = (csDs.Token(7) = "1")
        Dim command As BxCodesnippetCommand = csDs.GetNewSnippetCommand(If(holdsWhenHigh = jumpIfTrue, BxCsCommands.JPHIGH, BxCsCommands.JPLOW), BxCsSpecialCommands.NONE)
        command.InsertPinNumber(pins(0))
        Return command
    End Function
End Class

''' <summary>Compiles an assignment "name = value;" that declares name when it is new (a for loop's step part).</summary>
Public NotInheritable Class BxCsAllocation
    Private Sub New()
    End Sub

    Public Shared Sub Compile(csDs As BxCodeSnippetDataSet)
        If csDs.Token(1) <> "=" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return
        End If
        csDs.DeclareVariable(csDs.Token)
        BxCsCombinate.Compile(csDs)
    End Sub
End Class

''' <summary>
''' Compiles declarations: "int a, b;", "int a = 1;" (long too) and functions "void name(a, b) {...}"
''' and "int name(a) {...}". The function main runs where it stands and ends the snippet; any other
''' function is jumped over and ends with RET, its calls (CALL) go to its first command.
''' </summary>
Public NotInheritable Class BxCsDeclaration
    Private Sub New()
    End Sub

    Public Shared Sub Compile(csDs As BxCodeSnippetDataSet)
        If csDs.Token(2) = "(" Then
            CompileFunction(csDs)
            Return
        End If
        If csDs.Token = "void" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return
        End If
        ' Variables: on the name, an assignment compiles as any other.
        csDs.TokenConsumed = 1
        Do
            csDs.GotoNextFreshToken()
            Dim name As String = csDs.Token
            If String.IsNullOrEmpty(name) OrElse Not (Char.IsLetter(name(0)) OrElse name(0) = "_"c) Then
                csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Return
            End If
            csDs.DeclareVariable(name)
            If csDs.Token(1) = "=" Then
                BxCsCombinate.Compile(csDs)
                If csDs.CompilerError <> BxCsCompilerErrors.NoError Then Return
            Else
                csDs.TokenConsumed = 1
            End If
            If csDs.Token(csDs.TokenConsumed) = "," Then
                csDs.TokenConsumed += 1
                Continue Do
            End If
            If csDs.Token(csDs.TokenConsumed) <> ";" Then
                csDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                Return
            End If
            csDs.TokenCompiled = True
            Return
        Loop
    End Sub

    Private Shared Sub CompileFunction(csDs As BxCodeSnippetDataSet)
        Dim func As New BxCodeFunction With {.FunctionName = csDs.Token(1), .WithReturnValue = (csDs.Token <> "void")}
        If csDs.CsFunctions.ContainsKey(func.FunctionName) OrElse csDs.CsInsideFunction IsNot Nothing Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return
        End If
        ' The parameters: [int] name, ... up to ")".
        Dim i As Integer = 3
        Do While csDs.Token(i) <> ")"
            If csDs.Token(i) = "int" OrElse csDs.Token(i) = "long" Then i += 1
            Dim name As String = csDs.Token(i)
            If name Is Nothing OrElse Not (Char.IsLetter(name(0)) OrElse name(0) = "_"c) Then
                csDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterExpected)
                Return
            End If
            func.ParameterList.Add(csDs.DeclareVariable(name))
            i += 1
            If csDs.Token(i) = "," Then i += 1
        Loop
        If csDs.Token(i + 1) <> "{" Then
            csDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Return
        End If

        Dim skip As BxCodesnippetCommand = Nothing
        If func.FunctionName <> "main" Then skip = csDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
        func.StartAddress = csDs.NextCodeAddress
        csDs.CsFunctions.Add(func.FunctionName, func)
        csDs.CsInsideFunction = func
        csDs.TokenConsumed = i + 1
        BxCsCompile.Compile(csDs, True)
        csDs.CsInsideFunction = Nothing
        If csDs.CompilerError <> BxCsCompilerErrors.NoError Then Return
        If csDs.Token <> "}" Then
            csDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
            Return
        End If
        If skip Is Nothing Then
            csDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
        Else
            csDs.GetNewSnippetCommand(BxCsCommands.RET, BxCsSpecialCommands.NONE)
            skip.InsertJumpTarget(csDs.NextCodeAddress)
        End If
        csDs.TokenConsumed = 1
        csDs.TokenCompiled = True
    End Sub
End Class
