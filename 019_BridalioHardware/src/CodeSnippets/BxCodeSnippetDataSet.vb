' Minimal form of the code snippet compiler's data (issue 16 completes the compiler): the tokens of
' the snippet with the position the compiler works at, the commands compiled so far, the variables,
' functions and pin names it knows, and the first compiler error.
Imports System.Collections.ObjectModel

Public Class BxCodeSnippetDataSet

    Private ReadOnly mTokens As New List(Of String)
    Private mCompilerError As BxCsCompilerErrors = BxCsCompilerErrors.NoError

    Public Sub New()
    End Sub

    Public Sub New(tokens As IEnumerable(Of String))
        mTokens.AddRange(tokens)
    End Sub

    Public Property CodeSnippetID As Integer
    Public Property ChipWorkData As BxChipWorkData

    ''' <summary>The index of the token the compiler is at.</summary>
    Public Property TokenPosition As Integer

    ''' <summary>The token offset tokens after the current one; "" beyond the end.</summary>
    Public ReadOnly Property Token(Optional offset As Integer = 0) As String
        Get
            Dim i As Integer = TokenPosition + offset
            If i < 0 OrElse i >= mTokens.Count Then Return ""
            Return mTokens(i)
        End Get
    End Property

    ''' <summary>Set by a statement compiler when it compiled the tokens at the current position.</summary>
    Public Property TokenCompiled As Boolean
    ''' <summary>The number of tokens the last statement compiler used.</summary>
    Public Property TokenConsumed As Integer

    ''' <summary>Moves past the tokens consumed; False at the end of the snippet.</summary>
    Public Function GotoNextFreshToken() As Boolean
        TokenPosition += Math.Max(1, TokenConsumed)
        TokenConsumed = 0
        TokenCompiled = False
        Return TokenPosition < mTokens.Count
    End Function

    ''' <summary>Skips the next statement, or the next block in braces.</summary>
    Public Sub SkipNextCommandOrBlock()
        Dim depth As Integer = 0
        Do While TokenPosition < mTokens.Count
            Dim t As String = mTokens(TokenPosition)
            TokenPosition += 1
            If t = "{" Then depth += 1
            If t = "}" Then depth -= 1
            If depth <= 0 AndAlso (t = ";" OrElse t = "}") Then Exit Do
        Loop
        TokenConsumed = 0
    End Sub

    Public ReadOnly Property CompilerError As BxCsCompilerErrors
        Get
            Return mCompilerError
        End Get
    End Property

    ''' <summary>Keeps the first error.</summary>
    Public Sub SetCompilerError(compilerError As BxCsCompilerErrors)
        If mCompilerError = BxCsCompilerErrors.NoError Then mCompilerError = compilerError
    End Sub

    Public ReadOnly Property SnippetCommands As New List(Of BxCodesnippetCommand)

    ''' <summary>The code address of the next command.</summary>
    Public ReadOnly Property NextCodeAddress As Integer
        Get
            If SnippetCommands.Count = 0 Then Return 0
            Return SnippetCommands(SnippetCommands.Count - 1).GetFirstCsAddressBehind
        End Get
    End Property

    ''' <summary>Appends a new command at the next code address.</summary>
    Public Function GetNewSnippetCommand(command As BxCsCommands, specialCommand As BxCsSpecialCommands) As BxCodesnippetCommand
        Dim c As New BxCodesnippetCommand(command, specialCommand, NextCodeAddress)
        SnippetCommands.Add(c)
        Return c
    End Function

    ''' <summary>The break and continue jumps of the loops being compiled, innermost last.</summary>
    Public ReadOnly Property LoopBreakAndContinueList As New List(Of BxCodeSnippetCommandCollection)

    Public ReadOnly Property Variables As New Dictionary(Of String, BxCodeVariable)(StringComparer.Ordinal)

    Public Function VariableExistsInScope(name As String) As Boolean
        Return Variables.ContainsKey(If(name, ""))
    End Function

    Public Function GetVariable(name As String) As BxCodeVariable
        Dim v As BxCodeVariable = Nothing
        If Not Variables.TryGetValue(If(name, ""), v) Then SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
        Return v
    End Function

    Public ReadOnly Property CsFunctions As New Dictionary(Of String, BxCodeFunction)(StringComparer.Ordinal)
    ''' <summary>The function being compiled; Nothing outside functions.</summary>
    Public Property CsInsideFunction As BxCodeFunction
    Public Property CurrentNestedLevel As Integer
    ''' <summary>Whether the statement being compiled may be left out when the chip does not need it.</summary>
    Public Property CodeRowIsOptional As Boolean

    ''' <summary>Pin names to their pin connection codes, pin driver states and pull states.</summary>
    Public ReadOnly Property CsPinConnects As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    Public ReadOnly Property CsPinDriver As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    Public ReadOnly Property CsPinPulls As New Dictionary(Of String, Byte)(StringComparer.Ordinal)
    ''' <summary>Pin names to the socket pins they stand for.</summary>
    Public ReadOnly Property PinNames As New Dictionary(Of String, Byte())(StringComparer.Ordinal)
    Public ReadOnly Property PinDriverStatementsFound As New List(Of String)
    Public ReadOnly Property VoltageCalibrationPins As New Dictionary(Of Integer, Long)

    ''' <summary>The socket pins a pin name (or a pin number) stands for.</summary>
    Public Function GetPinNumbers(name As String) As Byte()
        Dim pins As Byte() = Nothing
        If PinNames.TryGetValue(If(name, ""), pins) Then Return pins
        Dim n As Byte
        If Byte.TryParse(name, n) Then Return {n}
        SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
        Return New Byte() {}
    End Function

End Class

''' <summary>One compiled command: its code address, command, special form and operand bytes.</summary>
Public Class BxCodesnippetCommand

    Private ReadOnly mData As New List(Of Byte)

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

    ''' <summary>The command byte followed by the operand bytes.</summary>
    Public ReadOnly Property Bytes As Byte()
        Get
            Dim result As New List(Of Byte) From {CByte(Command)}
            result.AddRange(mData)
            Return result.ToArray()
        End Get
    End Property

    ''' <summary>The code address of the command that follows.</summary>
    Public ReadOnly Property GetFirstCsAddressBehind As Integer
        Get
            Return csAddress + 1 + mData.Count
        End Get
    End Property

    Public Sub Insert8BitValue(value As Long)
        mData.Add(CByte(value And &HFF))
    End Sub

    Public Sub Insert32BitDataValue(value As Long)
        For shift As Integer = 24 To 0 Step -8
            mData.Add(CByte((value >> shift) And &HFF))
        Next
    End Sub

    Public Sub InsertPinNumber(pin As Long)
        mData.Add(CByte(pin And &HFF))
    End Sub

    Public Sub InsertRegister1(register As Object)
        mData.Add(RegisterByte(register))
    End Sub

    Public Sub InsertRegister2(register As Object)
        mData.Add(RegisterByte(register))
    End Sub

    Private Shared Function RegisterByte(register As Object) As Byte
        Dim v As BxCodeVariable = TryCast(register, BxCodeVariable)
        If v IsNot Nothing Then Return CByte(v.Register And &HFF)
        Return CByte(Convert.ToInt32(register) And &HFF)
    End Function

    ''' <summary>Adds the code address a jump goes to (two bytes, high byte first).</summary>
    Public Sub InsertJumpTarget(address As Integer)
        mData.Add(CByte((address >> 8) And &HFF))
        mData.Add(CByte(address And &HFF))
    End Sub

End Class

''' <summary>The break and continue jumps of one loop.</summary>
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

''' <summary>A function of a snippet: its name, entry address and whether it returns a value.</summary>
Public Class BxCodeFunction
    Public Property FunctionName As String = ""
    Public Property WithReturnValue As Boolean
    Public Property StartAddress As Integer
    Public ReadOnly Property ParameterList As New List(Of BxCodeVariable)
    ''' <summary>The calls of the function; their jump targets are set when its address is known.</summary>
    Public ReadOnly Property FunctionCallCommands As New List(Of BxCodesnippetCommand)

    Public Sub AddFunctionCallCommand(command As BxCodesnippetCommand)
        FunctionCallCommands.Add(command)
    End Sub
End Class

''' <summary>A code snippet included into the one being compiled, with its source code.</summary>
Public Class BxIncludedCodeSnippet
    Public Property CodeSnippetID As Integer
    Public Property Name As String = ""
    Public Property Code As String = ""
End Class
