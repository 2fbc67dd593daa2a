' The code snippet compiler's data: the snippet and the snippets included into it, their tokens
' with the position the statement compilers work at, the commands compiled so far, the variables
' (registers of the snippet machine), functions and pin names the snippet knows, and the first
' compiler error. Compile runs the whole compiler: parameters (BxCodeSnippetInsertParameters),
' tokens, statements (BxCsCompile and the BxCs* statement compilers), function calls.
Imports System.Collections.ObjectModel
Imports System.Text

Public Class BxCodeSnippetDataSet

    ''' <summary>The registers of the snippet machine (0 to 255).</summary>
    Public Const RegisterCount As Integer = 256

    Private ReadOnly mTokens As New List(Of BxCsToken)
    Private mCompilerError As BxCsCompilerErrors = BxCsCompilerErrors.NoError
    Private mErrorLine As Integer
    Private mErrorSnippet As String = ""

    Public Sub New()
        For Each r As BxCsRegister In [Enum].GetValues(GetType(BxCsRegister))
            Dim v As BxCodeVariable = DeclareVariable(r.ToString())
            ' The machine's own registers are used directly by Load and Store.
            If r <> BxCsRegister.CompilerWorkingRegister Then v.Type = BxCsVariableTypes.Constant
        Next
        ' Pin connection states: the pin modes of the chip database (table PinMode).
        CsPinConnects.Add("GND", 0)
        CsPinConnects.Add("VCC", 1)
        CsPinConnects.Add("VPP", 2)
        CsPinConnects.Add("Data", 3)
        CsPinConnects.Add("Address", 4)
        CsPinConnects.Add("Control", 5)
        ' Pin driver states (low nibble) and pulls (bit 6 enable, bits 4-5: 01 up, 10 down).
        CsPinDriver.Add("Input", 0)
        CsPinDriver.Add("PushPull", 1)
        CsPinDriver.Add("OpenDrain", 2)
        CsPinDriver.Add("OpenSource", 3)
        CsPinPulls.Add("PullUp", &H50)
        CsPinPulls.Add("PullDown", &H60)
    End Sub

    ''' <summary>The snippet whose parameters (table CodeParameter) are put in.</summary>
    Public Property CodeSnippetID As Integer
    ''' <summary>The chip and job the parameters are taken from; Nothing compiles without parameters.</summary>
    Public Property ChipWorkData As BxChipWorkData
    Public Property SpecialCompilerSettings As BxSpecialCompilerSettings = BxSpecialCompilerSettings.None
    ''' <summary>Snippets compiled in front of the snippet itself (their functions can be called by it).</summary>
    Public ReadOnly Property IncludedCodeSnippets As New List(Of BxIncludedCodeSnippet)

#Region "Compile"

    ''' <summary>
    ''' Compiles the snippet code (with the included snippets in front of it) into SnippetCommands.
    ''' True when it compiled; otherwise CompilerError, ErrorLine and ErrorSnippet tell why and where.
    ''' </summary>
    Public Function Compile(code As String, Optional name As String = "") As Boolean
        Dim sources As New List(Of BxIncludedCodeSnippet)(IncludedCodeSnippets)
        sources.Add(New BxIncludedCodeSnippet With {.CodeSnippetID = CodeSnippetID, .Name = name, .Code = If(code, "")})
        For Each cs In sources
            BxCodeSnippetInsertParameters.InsertMethodParameters(Me, cs, SpecialCompilerSettings)
            If mCompilerError <> BxCsCompilerErrors.NoError Then Return False
            mTokens.AddRange(Tokenize(cs.Code, cs.Name))
        Next
        ' The end marker: every statement has a token behind it.
        mTokens.Add(New BxCsToken(";", If(mTokens.Count > 0, mTokens(mTokens.Count - 1).Line, 1), name))

        BxCsCompile.Compile(Me, False)
        If mCompilerError = BxCsCompilerErrors.NoError AndAlso TokenPosition < mTokens.Count Then
            ' Only a closing brace without an opening one stops the compiler before the end.
            SetCompilerError(BxCsCompilerErrors.SyntaxError)
        End If
        If mCompilerError <> BxCsCompilerErrors.NoError Then Return False

        If SnippetCommands.Count = 0 OrElse SnippetCommands(SnippetCommands.Count - 1).SpecialCommand <> BxCsSpecialCommands.SNIPEND Then
            GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
        End If
        For Each f In CsFunctions.Values
            For Each c In f.FunctionCallCommands
                c.InsertJumpTarget(f.StartAddress)
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' The tokens of a code: names and numbers (with units, as 10ms), operators, and the text in
    ''' square brackets as one token (pin lists as 1,2,5). Comments and # lines are left out.
    ''' </summary>
    Friend Shared Function Tokenize(code As String, snippetName As String) As List(Of BxCsToken)
        Dim operators As String() = {"<<=", ">>=", "++", "--", "==", "!=", "+=", "-=", "&=", "|=", "^=", "<<", ">>", "<=", ">=", "&&", "||"}
        Dim result As New List(Of BxCsToken)
        Dim line As Integer = 1
        Dim i As Integer = 0
        Do While i < code.Length
            Dim c As Char = code(i)
            If c = vbLf Then
                line += 1
                i += 1
            ElseIf Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf code.Substring(i).StartsWith("//") OrElse (c = "#"c AndAlso (i = 0 OrElse code(i - 1) = vbLf OrElse Char.IsWhiteSpace(code(i - 1)))) Then
                Do While i < code.Length AndAlso code(i) <> vbLf
                    i += 1
                Loop
            ElseIf code.Substring(i).StartsWith("/*") Then
                Dim e As Integer = code.IndexOf("*/", i + 2)
                If e < 0 Then e = code.Length - 2
                For k As Integer = i To e
                    If code(k) = vbLf Then line += 1
                Next
                i = e + 2
            ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c OrElse c = "µ"c Then
                Dim start As Integer = i
                Do While i < code.Length AndAlso (Char.IsLetterOrDigit(code(i)) OrElse code(i) = "_"c OrElse code(i) = "."c OrElse code(i) = "µ"c)
                    i += 1
                Loop
                result.Add(New BxCsToken(code.Substring(start, i - start), line, snippetName))
            ElseIf c = "["c Then
                result.Add(New BxCsToken("[", line, snippetName))
                Dim e As Integer = code.IndexOf("]"c, i + 1)
                If e < 0 Then e = code.Length
                Dim inner As New StringBuilder
                For k As Integer = i + 1 To e - 1
                    If Not Char.IsWhiteSpace(code(k)) Then inner.Append(code(k))
                Next
                If inner.Length > 0 Then result.Add(New BxCsToken(inner.ToString(), line, snippetName))
                If e < code.Length Then result.Add(New BxCsToken("]", line, snippetName))
                i = e + 1
            Else
                Dim op As String = Array.Find(operators, Function(o) String.CompareOrdinal(code, i, o, 0, o.Length) = 0)
                If op Is Nothing Then op = c.ToString()
                result.Add(New BxCsToken(op, line, snippetName))
                i += op.Length
            End If
        Loop
        Return result
    End Function

#End Region

#Region "Tokens"

    ''' <summary>The index of the token the compiler is at.</summary>
    Public Property TokenPosition As Integer

    ''' <summary>The token offset tokens after the current one; Nothing beyond the end.</summary>
    Public ReadOnly Property Token(Optional offset As Integer = 0) As String
        Get
            Dim i As Integer = TokenPosition + offset
            If i < 0 OrElse i >= mTokens.Count Then Return Nothing
            Return mTokens(i).Text
        End Get
    End Property

    ''' <summary>Set by a statement compiler when it compiled the tokens at the current position.</summary>
    Public Property TokenCompiled As Boolean
    ''' <summary>How far the next GotoNextFreshToken moves: to the last token of the statement compiled.</summary>
    Public Property TokenConsumed As Integer

    ''' <summary>Moves TokenConsumed tokens on; False at the end of the snippet.</summary>
    Public Function GotoNextFreshToken() As Boolean
        TokenPosition += TokenConsumed
        TokenConsumed = 0
        Return TokenPosition < mTokens.Count
    End Function

    ''' <summary>
    ''' Leaves out the statement or block that follows the TokenConsumed tokens (an else, an if or a
    ''' loop header in front of it are left out with it): behind a block's closing brace, or on the
    ''' semicolon of a single statement.
    ''' </summary>
    Public Sub SkipNextCommandOrBlock()
        GotoNextFreshToken()
        If Token() = "else" Then TokenPosition += 1
        If Token() = "if" OrElse Token() = "while" OrElse Token() = "for" OrElse Token() = "switch" Then
            TokenPosition += 1
            SkipBalanced("(", ")")
        End If
        If Token() = "{" Then
            SkipBalanced("{", "}")
        Else
            Do While Token() IsNot Nothing AndAlso Token() <> ";"
                TokenPosition += 1
            Loop
        End If
    End Sub

    ''' <summary>From an opening token to behind its closing one.</summary>
    Private Sub SkipBalanced(open As String, close As String)
        Dim depth As Integer = 0
        Do While Token() IsNot Nothing
            If Token() = open Then depth += 1
            If Token() = close Then depth -= 1
            TokenPosition += 1
            If depth <= 0 Then Exit Do
        Loop
    End Sub

    ''' <summary>The source line of the current token.</summary>
    Public ReadOnly Property CurrentLine As Integer
        Get
            If mTokens.Count = 0 Then Return 0
            Return mTokens(Math.Max(0, Math.Min(TokenPosition, mTokens.Count - 1))).Line
        End Get
    End Property

#End Region

#Region "Errors"

    Public ReadOnly Property CompilerError As BxCsCompilerErrors
        Get
            Return mCompilerError
        End Get
    End Property

    ''' <summary>The source line and snippet of the first error.</summary>
    Public ReadOnly Property ErrorLine As Integer
        Get
            Return mErrorLine
        End Get
    End Property

    Public ReadOnly Property ErrorSnippet As String
        Get
            Return mErrorSnippet
        End Get
    End Property

    ''' <summary>Keeps the first error, with the line it was found in.</summary>
    Public Sub SetCompilerError(compilerError As BxCsCompilerErrors)
        If mCompilerError <> BxCsCompilerErrors.NoError Then Return
        mCompilerError = compilerError
        mErrorLine = CurrentLine
        If mTokens.Count > 0 Then mErrorSnippet = mTokens(Math.Max(0, Math.Min(TokenPosition, mTokens.Count - 1))).Snippet
    End Sub

#End Region

#Region "Commands"

    Public ReadOnly Property SnippetCommands As New List(Of BxCodesnippetCommand)

    ''' <summary>The code address of the next command (commands are numbered from 0).</summary>
    Public ReadOnly Property NextCodeAddress As Integer
        Get
            If SnippetCommands.Count = 0 Then Return 0
            Return SnippetCommands(SnippetCommands.Count - 1).GetFirstCsAddressBehind
        End Get
    End Property

    ''' <summary>Appends a new command at the next code address, marked with the current source line.</summary>
    Public Function GetNewSnippetCommand(command As BxCsCommands, specialCommand As BxCsSpecialCommands) As BxCodesnippetCommand
        Dim c As New BxCodesnippetCommand(command, specialCommand, NextCodeAddress)
        c.SourceCodeLineNumber = CurrentLine
        If mTokens.Count > 0 Then c.SourceCodeCodeSnippet = mTokens(Math.Max(0, Math.Min(TokenPosition, mTokens.Count - 1))).Snippet
        SnippetCommands.Add(c)
        Return c
    End Function

    ''' <summary>The compiled program: the records of all commands in address order.</summary>
    Public Function GetProgramBytes() As Byte()
        Dim result As New List(Of Byte)
        For Each c In SnippetCommands
            result.AddRange(c.Bytes)
        Next
        Return result.ToArray()
    End Function

    ''' <summary>The break and continue jumps of the loops being compiled, innermost last.</summary>
    Public ReadOnly Property LoopBreakAndContinueList As New List(Of BxCodeSnippetCommandCollection)

#End Region

#Region "Variables and functions"

    Public ReadOnly Property Variables As New Dictionary(Of String, BxCodeVariable)(StringComparer.Ordinal)

    Public Function VariableExistsInScope(name As String) As Boolean
        Return name IsNot Nothing AndAlso Variables.ContainsKey(name)
    End Function

    ''' <summary>The variable of a name; Nothing (with the error UnknownIdentifier) for an unknown one.</summary>
    Public Function GetVariable(name As String) As BxCodeVariable
        Dim v As BxCodeVariable = Nothing
        If name Is Nothing OrElse Not Variables.TryGetValue(name, v) Then SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
        Return v
    End Function

    ''' <summary>Gives a name the next free register (or returns the variable it already is).</summary>
    Public Function DeclareVariable(name As String) As BxCodeVariable
        Dim v As BxCodeVariable = Nothing
        If Variables.TryGetValue(name, v) Then Return v
        If Variables.Count >= RegisterCount Then
            SetCompilerError(BxCsCompilerErrors.ValueOverflow)
            Return Nothing
        End If
        v = New BxCodeVariable(name, Variables.Count)
        Variables.Add(name, v)
        Return v
    End Function

    Public ReadOnly Property CsFunctions As New Dictionary(Of String, BxCodeFunction)(StringComparer.Ordinal)
    ''' <summary>The function being compiled; Nothing outside functions.</summary>
    Public Property CsInsideFunction As BxCodeFunction
    Public Property CurrentNestedLevel As Integer
    ''' <summary>Whether the statement being compiled may be left out when the chip does not need it.</summary>
    Public Property CodeRowIsOptional As Boolean

#End Region

#Region "Pins"

    ''' <summary>Pin connection state names to their codes.</summary>
    Public ReadOnly Property CsPinConnects As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    ''' <summary>Pin driver state names to their codes.</summary>
    Public ReadOnly Property CsPinDriver As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    ''' <summary>Pull resistor names to their codes.</summary>
    Public ReadOnly Property CsPinPulls As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    ''' <summary>Pin names to the socket pins they stand for.</summary>
    Public ReadOnly Property PinNames As New Dictionary(Of String, Byte())(StringComparer.Ordinal)
    ''' <summary>The pins (or pin variables) pin driver statements set.</summary>
    Public ReadOnly Property PinDriverStatementsFound As New List(Of String)
    ''' <summary>The calibration value of each supply (VCC, VCCIO, V1, V2, IMAX, VPP, VHH, LCD).</summary>
    Public ReadOnly Property VoltageCalibrationPins As Long() = New Long(7) {}

    ''' <summary>
    ''' The socket pins a pin name or a pin list (as 1,2,5-7) stands for; Nothing when the text is
    ''' neither. A number beyond 255 gives pin 0.
    ''' </summary>
    Public Function GetPinNumbers(name As String) As Byte()
        If String.IsNullOrEmpty(name) Then Return Nothing
        Dim pins As Byte() = Nothing
        If PinNames.TryGetValue(name, pins) Then Return pins
        Dim result As New List(Of Byte)
        For Each part As String In name.Split(","c)
            Dim bounds As String() = part.Split("-"c)
            If bounds.Length > 2 OrElse Not Array.TrueForAll(bounds, Function(b) Bridalio.Shared.Number.IsValidNumber(b)) Then Return Nothing
            Dim first As Integer = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(bounds(0))
            Dim last As Integer = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(bounds(bounds.Length - 1))
            For p As Integer = first To last
                result.Add(If(p >= 0 AndAlso p <= 255, CByte(p), CByte(0)))
            Next
        Next
        Return result.ToArray()
    End Function

#End Region

End Class

''' <summary>One token of a snippet with the line and snippet it stands in.</summary>
Friend Class BxCsToken
    Public Sub New(text As String, line As Integer, snippet As String)
        Me.Text = text
        Me.Line = line
        Me.Snippet = If(snippet, "")
    End Sub
    Public ReadOnly Property Text As String
    Public ReadOnly Property Line As Integer
    Public ReadOnly Property Snippet As String
End Class

''' <summary>
''' One compiled command at its code address (commands are numbered, so a jump target is the number
''' of the command jumped to). Sent to the programmer as a record of RecordLength bytes: command,
''' special command, register 1, register 2, 8-bit value, pin, 32-bit data (high byte first),
''' jump target (high byte first) and a byte that tells which operands were given (bit 0 register
''' 2, 1 the 8-bit value, 2 the pin, 3 the data, 4 the jump target).
''' </summary>
Public Class BxCodesnippetCommand

    Public Const RecordLength As Integer = 13

    Private mRegister1 As Byte
    Private mRegister2 As Byte
    Private mValue8 As Byte
    Private mPin As Byte
    Private mData As UInteger
    Private mJumpTarget As Integer
    Private mOperands As Byte

    Public Sub New(command As BxCsCommands, specialCommand As BxCsSpecialCommands, csAddress As Integer)
        Me.Command = command
        Me.SpecialCommand = specialCommand
        Me.csAddress = csAddress
    End Sub

    Public Property Command As BxCsCommands
    Public Property SpecialCommand As BxCsSpecialCommands
    Public ReadOnly Property csAddress As Integer
    Public Property JumpType As BxCsJumpType
    Public Property SourceCodeLineNumber As Integer
    Public Property SourceCodeCodeSnippet As String = ""
    Public Property CompareConstantTrue As Boolean
    Public Property CompareConstantFalse As Boolean

    Public ReadOnly Property Register1 As Byte
        Get
            Return mRegister1
        End Get
    End Property
    Public ReadOnly Property Register2 As Byte
        Get
            Return mRegister2
        End Get
    End Property
    Public ReadOnly Property Value8 As Byte
        Get
            Return mValue8
        End Get
    End Property
    Public ReadOnly Property PinNumber As Byte
        Get
            Return mPin
        End Get
    End Property
    Public ReadOnly Property Data As UInteger
        Get
            Return mData
        End Get
    End Property
    ''' <summary>The code address the command jumps (or calls) to; -1 when it has none.</summary>
    Public ReadOnly Property JumpTarget As Integer
        Get
            Return If((mOperands And &H10) <> 0, mJumpTarget, -1)
        End Get
    End Property

    ''' <summary>The record sent to the programmer.</summary>
    Public ReadOnly Property Bytes As Byte()
        Get
            Return {CByte(Command), CByte(SpecialCommand), mRegister1, mRegister2, mValue8, mPin,
                    CByte((mData >> 24) And &HFFUI), CByte((mData >> 16) And &HFFUI), CByte((mData >> 8) And &HFFUI), CByte(mData And &HFFUI),
                    CByte((mJumpTarget >> 8) And &HFF), CByte(mJumpTarget And &HFF), mOperands}
        End Get
    End Property

    ''' <summary>The code address of the command that follows.</summary>
    Public ReadOnly Property GetFirstCsAddressBehind As Integer
        Get
            Return csAddress + 1
        End Get
    End Property

    Public Sub Insert8BitValue(value As Long)
        mValue8 = CByte(value And &HFF)
        mOperands = mOperands Or CByte(2)
    End Sub

    ''' <summary>A 32-bit value (negative values as their two's complement).</summary>
    Public Sub Insert32BitDataValue(value As Long)
        mData = CUInt(value And &HFFFFFFFFL)
        mOperands = mOperands Or CByte(8)
    End Sub

    Public Sub InsertPinNumber(pin As Long)
        mPin = CByte(pin And &HFF)
        mOperands = mOperands Or CByte(4)
    End Sub

    Public Sub InsertRegister1(register As BxCodeVariable)
        If register IsNot Nothing Then mRegister1 = CByte(register.Register And &HFF)
    End Sub

    Public Sub InsertRegister2(register As BxCodeVariable)
        If register IsNot Nothing Then mRegister2 = CByte(register.Register And &HFF)
        mOperands = mOperands Or CByte(1)
    End Sub

    Public Sub InsertJumpTarget(address As Integer)
        mJumpTarget = address
        mOperands = mOperands Or CByte(&H10)
    End Sub

    Public Overrides Function ToString() As String
        Return csAddress & ": " & If(SpecialCommand <> BxCsSpecialCommands.NONE, Command.ToString() & " " & SpecialCommand.ToString(), Command.ToString())
    End Function

End Class

''' <summary>The break and continue jumps of one loop (or switch).</summary>
Public Class BxCodeSnippetCommandCollection
    Public ReadOnly Property BreakCollection As New Collection(Of BxCodesnippetCommand)
    Public ReadOnly Property ContinueCollection As New Collection(Of BxCodesnippetCommand)
End Class

''' <summary>A variable of a snippet, held in a register of the snippet machine.</summary>
Public Class BxCodeVariable
    Public Sub New(name As String, register As Integer)
        Me.Name = name
        Me.Register = register
    End Sub
    Public ReadOnly Property Name As String
    Public ReadOnly Property Register As Integer
    Public Property Type As BxCsVariableTypes = BxCsVariableTypes.Variable
End Class

''' <summary>A function of a snippet: its name, entry address, parameters and whether it returns a value.</summary>
Public Class BxCodeFunction
    Public Property FunctionName As String = ""
    Public Property WithReturnValue As Boolean
    Public Property StartAddress As Integer
    Public ReadOnly Property ParameterList As New List(Of BxCodeVariable)
    ''' <summary>The calls of the function; their jump targets are set when the snippet is compiled.</summary>
    Public ReadOnly Property FunctionCallCommands As New List(Of BxCodesnippetCommand)

    Public Sub AddFunctionCallCommand(command As BxCodesnippetCommand)
        FunctionCallCommands.Add(command)
    End Sub
End Class

''' <summary>A code snippet compiled with another one (in front of it), with its source code.</summary>
Public Class BxIncludedCodeSnippet
    Public Property CodeSnippetID As Integer
    Public Property Name As String = ""
    Public Property Code As String = ""
End Class
