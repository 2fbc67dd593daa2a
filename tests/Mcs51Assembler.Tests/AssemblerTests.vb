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
            "       DS 10h",
            "LATER: NOP")

        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(main)

        Assert.Equal("", Errors(output))
        Dim bytes = HexFileBytes(output, folder)
        ' LATER = 3 + 3 + 2 + 3 + 2 + 10h = 1Dh
        AssertBytes(bytes, 0, &H2, &H0, &H1D, &H90, &H0, &H1D, &H11, &H1D, &HB8, &H7, &H12, &H70, &H10)
        AssertBytes(bytes, &H1D, &H0)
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
