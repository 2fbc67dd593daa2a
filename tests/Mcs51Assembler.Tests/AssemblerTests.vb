Imports System.IO
Imports System.Threading
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Shared
Imports Xunit

' Each test writes its sources to a folder of its own and assembles them through MCS51Assembler,
' the way the IDE's build does; the bytes are read back from the Intel hex file the code segment
' saves. Expected bytes are the MCS-51 instruction encodings.
Public Class AssemblerTests
    Implements IDisposable

    Private ReadOnly _folders As New List(Of String)

    Private Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        _folders.Add(folder)
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each folder As String In _folders
            Directory.Delete(folder, True)
        Next
    End Sub

    Private Shared Function WriteSource(folder As String, name As String, ParamArray lines As String()) As String
        Dim filePath As String = Path.Combine(folder, name)
        File.WriteAllText(filePath, String.Join(vbCrLf, lines) & vbCrLf)
        Return filePath
    End Function

    ''' <summary>The bytes of the Intel hex file the output's code segment saves, by address.</summary>
    Private Shared Function HexFileBytes(output As MCS51AssemblerOutput, folder As String) As Dictionary(Of Integer, Byte)
        Dim hexPath As String = Path.Combine(folder, "out.hex")
        output.CodeSegment.SaveToFile(hexPath, HexFileFormat.Intel, 16)
        Dim bytes As New Dictionary(Of Integer, Byte)
        For Each record As String In File.ReadAllLines(hexPath)
            If record.Length < 11 OrElse record.Substring(7, 2) <> "00" Then Continue For
            Dim count As Integer = Convert.ToInt32(record.Substring(1, 2), 16)
            Dim address As Integer = Convert.ToInt32(record.Substring(3, 4), 16)
            For i As Integer = 0 To count - 1
                bytes(address + i) = Convert.ToByte(record.Substring(9 + 2 * i, 2), 16)
            Next
        Next
        Return bytes
    End Function

    Private Shared Sub AssertBytes(bytes As Dictionary(Of Integer, Byte), address As Integer, ParamArray expected As Byte())
        Dim actual(expected.Length - 1) As Byte
        For i As Integer = 0 To expected.Length - 1
            actual(i) = bytes(address + i)
        Next
        Assert.Equal(BitConverter.ToString(expected), BitConverter.ToString(actual))
    End Sub

    Private Shared Function Errors(output As MCS51AssemblerOutput) As String
        Dim lines As New List(Of String)
        For Each e As BxAssemblerError In output.ErrorList
            lines.Add(String.Format("{0}({1}): {2}", Path.GetFileName(e.FilePath), e.LineNumber, e.Description))
        Next
        Return String.Join(vbLf, lines)
    End Function

    <Fact>
    Public Sub ProgramAssemblesToTheInstructionBytesInTheHexFile()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "COUNT  EQU 5",
            "FLAG   BIT 20h.1",
            "VAR    DATA 30h",
            "       ORG 0",
            "       LJMP MAIN",
            "       ORG 100h",
            "MAIN:  MOV R7,#COUNT",
            "AGAIN: MOV A,VAR       ; comment",
            "       ADD A,#3",
            "       MOV VAR,A",
            "       CALL SUB",
            "       DJNZ R7,AGAIN",
            "       CJNE A,#10,MAIN",
            "       SETB FLAG",
            "       SJMP DONE",
            "SUB:   RET",
            "DONE:  SJMP DONE",
            "TABLE: DB 1,2,""AB""",
            "       DW 1234h,MAIN",
            "       MOVC A,@A+DPTR",
            "       END            ; end of the program")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.True(output.Success, Errors(output))
        Assert.Equal("", Errors(output))
        Dim bytes = HexFileBytes(output, folder)
        AssertBytes(bytes, &H0, &H2, &H1, &H0)                  ' LJMP MAIN
        AssertBytes(bytes, &H100,
                    &H7F, &H5,                                   ' MOV R7,#COUNT
                    &HE5, &H30,                                  ' MOV A,VAR
                    &H24, &H3,                                   ' ADD A,#3
                    &HF5, &H30,                                  ' MOV VAR,A
                    &H12, &H1, &H14,                             ' CALL SUB (LCALL)
                    &HDF, &HF5,                                  ' DJNZ R7,AGAIN
                    &HB4, &HA, &HF0,                             ' CJNE A,#10,MAIN
                    &HD2, &H1,                                   ' SETB FLAG (bit 20h.1)
                    &H80, &H1,                                   ' SJMP DONE
                    &H22,                                        ' RET
                    &H80, &HFE,                                  ' SJMP DONE (to itself)
                    &H1, &H2, &H41, &H42,                        ' DB 1,2,"AB"
                    &H12, &H34, &H1, &H0,                        ' DW 1234h,MAIN
                    &H93)                                        ' MOVC A,@A+DPTR
        Assert.Equal(&H114, DirectCast(output.Symboltable("SUB"), ExpressionValue).Value)
    End Sub

    <Fact>
    Public Sub ForwardReferencesResolveOnceTheLabelIsDefined()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       LJMP LATER",
            "       MOV DPTR,#LATER",
            "       ACALL LATER",
            "       CJNE R0,#7,LATER",
            "       JNZ LATER",
            "       AJMP 0,LATER",
            "       DS 10h",
            "LATER: NOP")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        Dim bytes = HexFileBytes(output, folder)
        ' LATER = 3 + 3 + 2 + 3 + 2 + 2 + 10h = 1Fh
        AssertBytes(bytes, 0, &H2, &H0, &H1F, &H90, &H0, &H1F, &H11, &H1F, &HB8, &H7, &H14, &H70, &H12, &H1, &H1F)
        AssertBytes(bytes, &H1F, &H0)
    End Sub

    <Fact>
    Public Sub IncludedFileAndMacroAreExpandedInPlace()
        Dim folder As String = NewFolder()
        WriteSource(folder, "defs.inc",
            "LOADR  MACRO reg, value",
            "       MOV A,#value",
            "       MOV reg,A",
            "       ENDM",
            "ONE    EQU 1")
        Dim main As String = WriteSource(folder, "main.a51",
            "#include ""defs.inc""",
            "       LOADR(R2, 44h)",
            "       LOADR(R3, ONE)",
            "       NOP")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0, &H74, &H44, &HFA, &H74, &H1, &HFB, &H0)
    End Sub

    <Fact>
    Public Sub ConditionalBlocksNotTakenAreSkipped()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "#define VERSION 2",
            "#if VERSION > 2",
            "       MOV A,#1",
            "#elif VERSION == 2",
            "       MOV A,#2",
            "#if 0",
            "       MOV A,#3",
            "#endif",
            "#else",
            "       MOV A,#4",
            "#endif",
            "#ifndef VERSION",
            "       NOP",
            "#endif",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        Dim bytes = HexFileBytes(output, folder)
        AssertBytes(bytes, 0, &H74, &H2, &H22)
        Assert.False(bytes.ContainsKey(3) AndAlso bytes(3) <> &HFF)
    End Sub

    <Fact>
    Public Sub IfExpressionsReadHexLiteralsDefinedSymbolsComparisonsAndSigns()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "#define VERSION 0x10",
            "#define OFFSET -3",
            "#if VERSION == 16 && 0FFh == 255",
            "       MOV A,#1",
            "#endif",
            "#if defined(UNSET) || !defined(VERSION)",
            "       MOV A,#2",
            "#endif",
            "#if 10 > 9 && 10 >= 9 && 9 < 10 && 9 <= 10",
            "       MOV A,#3",
            "#endif",
            "#if 5+OFFSET == 2 && 5-+3 == 2",
            "       MOV A,#4",
            "#endif",
            "#if 8 - 4 - 4 || 2 * 3 * 4 == 6",
            "       MOV A,#5",
            "#endif",
            "#if 0 || 0 || 10 - 2 - 3 == 5 && 1 + 5 % 3 == 3 && 2 ** 3 ** 2 == 512",
            "       MOV A,#6",
            "#endif",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0, &H74, &H1, &H74, &H3, &H74, &H4, &H74, &H6, &H22)
    End Sub

    <Fact>
    Public Sub AbsoluteCallAndJumpPutAddressBits8To10IntoTheOpcode()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       ORG 300h",
            "       ACALL 345h",
            "       AJMP 345h")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        ' Address bits 8 to 10 of 345h (011) are the top three opcode bits: 71h for ACALL, 61h for AJMP.
        AssertBytes(HexFileBytes(output, folder), &H300, &H71, &H45, &H61, &H45)
    End Sub

    <Fact>
    Public Sub IfRegisterUnequalToAVariablePopsTheAccumulatorOnBothPaths()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "VAR    DATA 30h",
            "       IF R2 <> VAR THEN",
            "       NOP",
            "       END IF",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0,
                    &HC0, &HE0, &HEA, &HB5, &H30, &H4,           ' PUSH ACC / MOV A,R2 / CJNE A,VAR,+4
                    &HD0, &HE0, &H80, &H3,                       ' equal: POP ACC / SJMP past the NOP
                    &HD0, &HE0, &H0,                             ' unequal: POP ACC / NOP
                    &H22)
    End Sub

    <Fact>
    Public Sub IfIndirectAgainstImmediateSendsTheUnequalCaseToTheCarryTest()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       IF @R0 >= #5 THEN",
            "       NOP",
            "       END IF",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0,
                    &HB6, &H5, &H2,                              ' CJNE @R0,#5 to the JC (its opcode)
                    &H80, &H2, &H40, &H1, &H0,                   ' equal: SJMP to the NOP / JC past it / NOP
                    &H22)
    End Sub

    <Fact>
    Public Sub ForLoopsStartingFromAnIndirectOperandLoadTheByteItPointsAt()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       FOR A = @R0 TO #5",
            "       NOP",
            "       NEXT",
            "       FOR R0 = @R0 TO #5",
            "       NOP",
            "       NEXT",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0,
                    &HE6,                                        ' MOV A,@R0
                    &HB4, &H5, &H2, &H80, &H2, &H50, &H5,        ' loop while A <= 5
                    &H0, &H4, &H2, &H0, &H1,                     ' NOP / INC A / LJMP 0001h
                    &HC0, &HE0, &HE6, &HF8, &HD0, &HE0,          ' PUSH ACC / MOV A,@R0 / MOV R0,A / POP ACC
                    &HB8, &H5, &H2, &H80, &H2, &H50, &H5,        ' loop while R0 <= 5
                    &H0, &H8, &H2, &H0, &H13,                    ' NOP / INC R0 / LJMP 0013h
                    &H22)
    End Sub

    <Fact>
    Public Sub ForLoopStepOfAByteVariableTakesTheLongExitWhenTheBodyNeedsIt()
        Dim folder As String = NewFolder()
        Dim lines As New List(Of String) From {"VAR    DATA 30h", "       FOR VAR = #0 TO #10 STEP 2"}
        lines.AddRange(Enumerable.Repeat("       NOP", 117))
        lines.Add("       NEXT")
        lines.Add("       RET")
        Dim main As String = WriteSource(folder, "main.a51", lines.ToArray())

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        ' The 117-byte body and the 11-byte step put the loop's end 128 bytes past the bound check.
        Assert.Equal("", Errors(output))
        Dim bytes = HexFileBytes(output, folder)
        AssertBytes(bytes, 0,
                    &H75, &H30, &H0,                             ' MOV VAR,#0
                    &HC0, &HE0, &HD3, &HE5, &H30, &H94, &HA,     ' bound check: VAR - 10 - 1
                    &HD0, &HE0, &H40, &H3, &H2, &H0, &H91)       ' JC into the body, else LJMP past the loop
        AssertBytes(bytes, &H86,
                    &HC5, &H30, &H24, &H2, &HC5, &H30, &H40, &H3, ' VAR += 2, JC +3 leaves on overflow
                    &H2, &H0, &H3,                               ' LJMP back to the bound check
                    &H22)
    End Sub

    <Fact>
    Public Sub OrgWithoutAConstantAddressIsReportedAndTheCodeStaysWhereItWas()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       NOP",
            "       NOP",
            "       ORG LATER",
            "       MOV A,#1",
            "LATER: RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal(3, output.ErrorList.Single().LineNumber)
        AssertBytes(HexFileBytes(output, folder), 0, &H0, &H0, &H74, &H1, &H22)
    End Sub

    <Fact>
    Public Sub UnknownIdentifierWithADigitIsNamedInTheError()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       ADD A,VAR1",
            "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Contains("VAR1", output.ErrorList.Single().Description)
    End Sub

    <Fact>
    Public Sub DebugSymbolsNameTheAccumulatorAndTheDataPointer()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51", "       RET")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Dim accu As MemorySymbol = Assert.IsType(Of MemorySymbol)(output.DebugSymbols("A"))
        Assert.Equal(&HE0, accu.Address)
        Assert.IsType(Of DPTRSymbol)(output.DebugSymbols("DPTR"))
    End Sub

    <Fact>
    Public Sub CommentSignAtTheEndOfALineIsStripped()
        Assert.Equal("       RET ", StripAssembler.StripComments("       RET ;"))
        Assert.Equal("#include ""defs.inc""", StripAssembler.StripComments("#include ""defs.inc"";"))
    End Sub

    <Fact>
    Public Sub UndefinedLabelAndOutOfRangeJumpAreReportedAtTheirFileAndLine()
        Dim folder As String = NewFolder()
        WriteSource(folder, "far.inc",
            "       NOP",
            "       SJMP START")
        Dim main As String = WriteSource(folder, "main.a51",
            "START: NOP",
            "       DS 200",
            "       LJMP NOWHERE",
            "#include ""far.inc""")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.False(output.Success)
        Dim undefinedLabel As BxAssemblerError = output.ErrorList.Single(Function(e) e.Description.Contains("NOWHERE"))
        Assert.Equal(main, undefinedLabel.FilePath)
        Assert.Equal(3, undefinedLabel.LineNumber)
        Dim outOfRange As BxAssemblerError = output.ErrorList.Single(Function(e) Not e.Description.Contains("NOWHERE"))
        Assert.Equal(Path.Combine(folder, "far.inc"), outOfRange.FilePath)
        Assert.Equal(2, outOfRange.LineNumber)
    End Sub

    <Fact>
    Public Sub PreprocessorErrorsNameTheDirectiveLine()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "       NOP",
            "#include ""missing.inc""",
            "#endif",
            "#if 1",
            "       NOP")

        Dim output As PreprocessorOutput = New BxPreprocessor().Start(main, False)

        Dim lines = output.Errorlist.Select(Function(e) e.LineNumber).ToArray()
        Assert.Equal(New Integer() {2, 3, 4}, lines)
        Assert.Contains("missing.inc", output.Errorlist(0).Description)
    End Sub

    <Fact>
    Public Sub RequestFileHandlerSuppliesTheTextOfAFile()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51",
            "#include ""editor.inc""",
            "       RET")
        Dim assembler As New MCS51Assembler()
        AddHandler assembler.RequestFile,
            Sub(sender, e)
                If Path.GetFileName(e.FilePath) = "editor.inc" Then
                    e.Content = "       CLR A" & vbLf
                    e.Handled = True
                End If
            End Sub

        Dim output As MCS51AssemblerOutput = assembler.StartSync(main, 0, &HFFFF, False)

        Assert.Equal("", Errors(output))
        AssertBytes(HexFileBytes(output, folder), 0, &HE4, &H22)
    End Sub

    ''' <summary>Queues what the background worker posts, for the test's thread to run as a window's thread would.</summary>
    Private Class QueuedContext
        Inherits SynchronizationContext

        Private ReadOnly _posts As New System.Collections.Concurrent.BlockingCollection(Of Action)

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            _posts.Add(Sub() d(state))
        End Sub

        ''' <summary>Runs the posted callbacks until finished is True; False when that takes 30 seconds.</summary>
        Public Function RunUntil(finished As Func(Of Boolean)) As Boolean
            Dim limit As DateTime = DateTime.Now.AddSeconds(30)
            While Not finished()
                Dim work As Action = Nothing
                If _posts.TryTake(work, 100) Then
                    work()
                ElseIf DateTime.Now > limit Then
                    Return False
                End If
            End While
            Return True
        End Function
    End Class

    <Fact>
    Public Sub AFailedBackgroundRunIsReportedAndTheNextStartRuns()
        Dim folder As String = NewFolder()
        WriteSource(folder, "defs.inc", "       NOP")
        Dim main As String = WriteSource(folder, "main.a51", "#include ""defs.inc""", "       RET")
        Dim assembler As New MCS51Assembler()
        Dim editorFails As Boolean = True
        Dim results As New List(Of MCS51AssemblerOutput)
        AddHandler assembler.RequestFileFromAnotherThread,
            Sub(sender, e)
                If editorFails Then Throw New IOException(e.FilePath)
            End Sub
        AddHandler assembler.AssemblerCompleted, Sub(sender, e) results.Add(e.Output)
        Dim context As New QueuedContext()
        Dim previous As SynchronizationContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(context)
        Try
            assembler.Start(main, folder, 0, &HFFFF, False)
            Assert.True(context.RunUntil(Function() results.Count = 1))
            editorFails = False
            assembler.Start(main, folder, 0, &HFFFF, False)
            Assert.True(context.RunUntil(Function() results.Count = 2))
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
        End Try

        Assert.False(results(0).Success)
        Assert.Equal(0, MCS51AssemblerOutput.Empty.ErrorList.Count)
        Assert.True(results(1).Success, Errors(results(1)))
        AssertBytes(HexFileBytes(results(1), folder), 0, &H0, &H22)
    End Sub

    <Fact>
    Public Sub StartAssemblesInTheBackgroundAndRaisesItsEvents()
        Dim folder As String = NewFolder()
        Dim main As String = WriteSource(folder, "main.a51", "       MOV A,#5", "       RET")
        Dim assembler As New MCS51Assembler()
        Dim started As Boolean
        Dim messages As New List(Of String)
        Dim result As MCS51AssemblerOutput = Nothing
        Dim done As New ManualResetEvent(False)
        AddHandler assembler.AssemblerStarted, Sub(sender, e) started = True
        AddHandler assembler.AssemblerReportProgress,
            Sub(sender, e)
                SyncLock messages
                    messages.Add(e.Message)
                End SyncLock
            End Sub
        AddHandler assembler.AssemblerCompleted,
            Sub(sender, e)
                result = e.Output
                done.Set()
            End Sub

        assembler.Start(main, folder, 0, &HFFFF, False)

        Assert.True(done.WaitOne(TimeSpan.FromSeconds(30)))
        Assert.True(started)
        Assert.True(result.Success, Errors(result))
        AssertBytes(HexFileBytes(result, folder), 0, &H74, &H5, &H22)
        SyncLock messages
            Assert.True(messages.Count >= 2)
        End SyncLock
    End Sub

End Class
