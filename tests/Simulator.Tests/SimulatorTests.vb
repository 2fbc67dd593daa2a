Imports Bridalio.Progstudio
Imports Xunit

' Each test loads machine code into the IDE's simulator and executes it instruction by instruction
' with DoSingleStep, the way the debugger's worker does; the expected registers and flags are those
' of the MCS-51.
Public Class SimulatorTests

    Private Const ACC As Integer = &HE0
    Private Const CY As Integer = &HD7
    Private Const AC As Integer = &HD6
    Private Const OV As Integer = &HD2

    Private Shared Function Load(ParamArray code As Integer()) As MCS51ExtendedSimulator
        Dim sim As New MCS51ExtendedSimulator()
        Dim bytes(code.Length - 1) As Byte
        For i As Integer = 0 To code.Length - 1
            bytes(i) = CByte(code(i))
        Next
        sim.LoadProgram(bytes)
        Return sim
    End Function

    Private Shared Sub Steps(sim As MCS51Simulator, count As Integer)
        For i As Integer = 1 To count
            sim.DoSingleStep()
        Next
    End Sub

    Private Shared Function PC(sim As MCS51Simulator) As Integer
        Return sim.Memory.ProgramSegment.Programcounter
    End Function

    <Fact>
    Public Sub MovesReachImmediateDirectIndirectBankedAndCodeOperands()
        ' MOV A,#5Ah / MOV R3,A / MOV 30h,R3 / MOV R0,#30h / CLR A / MOV A,@R0 /
        ' SETB RS0 / MOV R3,#11h / MOV A,#1 / MOVC A,@A+PC / DB 0AAh,0BBh
        Dim sim = Load(&H74, &H5A, &HFB, &H8B, &H30, &H78, &H30, &HE4, &HE6,
                       &HD2, &HD3, &H7B, &H11, &H74, &H1, &H83, &HAA, &HBB)
        Steps(sim, 6)
        Assert.Equal(&H5A, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(&H5A, CInt(sim.Memory.IDATASegment(&H3)))
        Assert.Equal(&H5A, CInt(sim.Memory.IDATASegment(&H30)))
        Steps(sim, 2)
        ' Register bank 1 puts R3 at 0Bh; bank 0's R3 keeps its value.
        Assert.Equal(&H11, CInt(sim.Memory.IDATASegment(&HB)))
        Assert.Equal(&H5A, CInt(sim.Memory.IDATASegment(&H3)))
        ' MOVC A,@A+PC reads at the address after the MOVC plus A.
        Steps(sim, 2)
        Assert.Equal(&HBB, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(16, PC(sim))
    End Sub

    <Theory>
    <InlineData(&H24, &H7F, &H1, False, &H80, False, True, True)>
    <InlineData(&H24, &HFF, &H1, False, &H0, True, True, False)>
    <InlineData(&H24, &HF, &H5, False, &H14, False, True, False)>
    <InlineData(&H24, &H80, &H80, False, &H0, True, False, True)>
    <InlineData(&H34, &HFF, &H0, True, &H0, True, True, False)>
    <InlineData(&H34, &H3F, &H40, True, &H80, False, True, True)>
    <InlineData(&H94, &H80, &H1, False, &H7F, False, True, True)>
    <InlineData(&H94, &H10, &H20, False, &HF0, True, False, False)>
    <InlineData(&H94, &H20, &H1, False, &H1F, False, True, False)>
    <InlineData(&H94, &H0, &H0, True, &HFF, True, True, False)>
    <InlineData(&H94, &H7F, &HFF, False, &H80, True, False, True)>
    Public Sub AddAddcSubbSetCarryAuxiliaryCarryAndOverflow(opcode As Integer, a As Integer, operand As Integer, carryIn As Boolean,
                                                             result As Integer, carry As Boolean, auxCarry As Boolean, overflow As Boolean)
        ' SETB C or CLR C / MOV A,#a / op A,#operand
        Dim sim = Load(If(carryIn, &HD3, &HC3), &H74, a, opcode, operand)
        Steps(sim, 3)
        Assert.Equal(result, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(carry, sim.Memory.BitSegment(CY))
        Assert.Equal(auxCarry, sim.Memory.BitSegment(AC))
        Assert.Equal(overflow, sim.Memory.BitSegment(OV))
    End Sub

    <Fact>
    Public Sub DecimalAdjustMultiplyAndDivide()
        ' MOV A,#45h / ADD A,#38h / DA A  -> 83 in BCD
        Dim sim = Load(&H74, &H45, &H24, &H38, &HD4)
        Steps(sim, 3)
        Assert.Equal(&H83, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.False(sim.Memory.BitSegment(CY))
        ' MOV A,#50h / MOV B,#0A0h / MUL AB / MOV B,#7 / MOV A,#100 / DIV AB
        sim = Load(&H74, &H50, &H75, &HF0, &HA0, &HA4)
        Steps(sim, 3)
        Assert.Equal(&H0, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(&H32, CInt(sim.Memory.SFRSegment(&HF0)))
        Assert.True(sim.Memory.BitSegment(OV))
        sim = Load(&H74, 100, &H75, &HF0, 7, &H84)
        Steps(sim, 3)
        Assert.Equal(14, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(2, CInt(sim.Memory.SFRSegment(&HF0)))
        Assert.False(sim.Memory.BitSegment(OV))
    End Sub

    <Fact>
    Public Sub LogicAndRotatesWorkOnTheAccumulator()
        ' MOV A,#0F0h / ANL A,#3Ch / ORL A,#5 / XRL A,#0FFh / SWAP A / SETB C / RLC A / RR A / CPL A
        Dim sim = Load(&H74, &HF0, &H54, &H3C, &H44, &H5, &H64, &HFF, &HC4, &HD3, &H33, &H3, &HF4)
        Steps(sim, 5)
        Assert.Equal(&HAC, CInt(sim.Memory.SFRSegment(ACC)))
        Steps(sim, 2)
        Assert.Equal(&H59, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.True(sim.Memory.BitSegment(CY))
        Steps(sim, 2)
        Assert.Equal(&H53, CInt(sim.Memory.SFRSegment(ACC)))
    End Sub

    <Fact>
    Public Sub BitInstructionsAddressRamBitsAndSfrBits()
        ' SETB 00h / CPL 07h / MOV C,07h / ANL C,/00h / ORL C,00h / MOV 10h,C / CLR 00h /
        ' JBC 07h,+0 / CLR 97h (P1.7)
        Dim sim = Load(&HD2, &H0, &HB2, &H7, &HA2, &H7, &HB0, &H0, &H72, &H0, &H92, &H10, &HC2, &H0,
                       &H10, &H7, &H0, &HC2, &H97)
        Steps(sim, 2)
        Assert.Equal(&H81, CInt(sim.Memory.IDATASegment(&H20)))
        Steps(sim, 2)
        Assert.False(sim.Memory.BitSegment(CY))
        Steps(sim, 2)
        Assert.True(sim.Memory.BitSegment(CY))
        Assert.Equal(&H1, CInt(sim.Memory.IDATASegment(&H22)))
        Steps(sim, 3)
        Assert.Equal(&H0, CInt(sim.Memory.IDATASegment(&H20)))
        Assert.Equal(&H7F, CInt(sim.Memory.SFRSegment(&H90)))
    End Sub

    <Fact>
    Public Sub CallsPushTheReturnAddressAndReturnsPopIt()
        ' 0000: LCALL 0010h / 0003: SJMP $ / 0010: ACALL 0020h / 0012: RET / 0020: RET
        Dim code(&H20) As Integer
        code(0) = &H12 : code(1) = &H0 : code(2) = &H10 : code(3) = &H80 : code(4) = &HFE
        code(&H10) = &H11 : code(&H11) = &H20 : code(&H12) = &H22 : code(&H20) = &H22
        Dim sim = Load(code)
        Steps(sim, 1)
        Assert.Equal(&H10, PC(sim))
        Assert.Equal(&H9, CInt(sim.Memory.SFRSegment(&H81)))
        Assert.Equal(&H3, CInt(sim.Memory.IDATASegment(&H8)))
        Assert.Equal(&H0, CInt(sim.Memory.IDATASegment(&H9)))
        Steps(sim, 1)
        Assert.Equal(&H20, PC(sim))
        Assert.Equal(&H12, CInt(sim.Memory.IDATASegment(&HA)))
        Steps(sim, 2)
        Assert.Equal(&H3, PC(sim))
        Assert.Equal(&H7, CInt(sim.Memory.SFRSegment(&H81)))
    End Sub

    <Fact>
    Public Sub JumpsFollowTheirConditionsAndTargets()
        ' 0000: CLR A / JNZ +5 / JZ +2 / NOP / NOP / 0007: MOV DPTR,#0010h / MOV A,#2 / JMP @A+DPTR
        ' 0012: SJMP 0000h
        Dim code(&H13) As Integer
        Dim head = New Integer() {&HE4, &H70, &H5, &H60, &H2, &H0, &H0, &H90, &H0, &H10, &H74, &H2, &H73}
        Array.Copy(head, code, head.Length)
        code(&H12) = &H80 : code(&H13) = &HEC
        Dim sim = Load(code)
        Steps(sim, 2)
        Assert.Equal(3, PC(sim))
        Steps(sim, 1)
        Assert.Equal(7, PC(sim))
        Steps(sim, 3)
        Assert.Equal(&H12, PC(sim))
        Steps(sim, 1)
        Assert.Equal(0, PC(sim))
        ' 07FEh: AJMP 0010h of the next 2K page, the one the following instruction lies in.
        code = New Integer(&H7FF) {}
        code(0) = &H2 : code(1) = &H7 : code(2) = &HFE
        code(&H7FE) = &H1 : code(&H7FF) = &H10
        sim = Load(code)
        Steps(sim, 2)
        Assert.Equal(&H810, PC(sim))
    End Sub

    <Fact>
    Public Sub DjnzLoopsAndCjneSetsCarryOnLessThan()
        ' MOV R2,#3 / loop: INC A / DJNZ R2,loop / CJNE A,#5,+0 / CJNE A,#2,+0 / CJNE A,#3,+7
        Dim sim = Load(&H7A, &H3, &H4, &HDA, &HFD, &HB4, &H5, &H0, &HB4, &H2, &H0, &HB4, &H3, &H7)
        Steps(sim, 7)
        Assert.Equal(3, CInt(sim.Memory.SFRSegment(ACC)))
        Assert.Equal(0, CInt(sim.Memory.IDATASegment(&H2)))
        Assert.Equal(5, PC(sim))
        Steps(sim, 1)
        Assert.True(sim.Memory.BitSegment(CY))
        Steps(sim, 1)
        Assert.False(sim.Memory.BitSegment(CY))
        Steps(sim, 1)
        Assert.Equal(14, PC(sim))
    End Sub

    <Fact>
    Public Sub TimerOverflowVectorsToItsInterruptAndRetiLetsItComeAgain()
        ' 0000: LJMP 0030h
        ' 000B: INC R7 / MOV TH0,#0FFh / MOV TL0,#0F8h / RETI
        ' 0030: MOV TMOD,#1 / MOV TH0,#0FFh / MOV TL0,#0FCh / MOV IE,#82h / SETB TR0 / SJMP $
        Dim code(&H42) As Integer
        code(0) = &H2 : code(1) = &H0 : code(2) = &H30
        Dim isr = New Integer() {&HF, &H75, &H8C, &HFF, &H75, &H8A, &HF8, &H32}
        Array.Copy(isr, 0, code, &HB, isr.Length)
        Dim main = New Integer() {&H75, &H89, &H1, &H75, &H8C, &HFF, &H75, &H8A, &HFC, &H75, &HA8, &H82, &HD2, &H8C, &H80, &HFE}
        Array.Copy(main, 0, code, &H30, main.Length)
        Dim sim = Load(code)
        Dim guard As Integer = 0
        While PC(sim) <> &HB AndAlso guard < 50
            sim.DoSingleStep()
            guard += 1
        End While
        Assert.Equal(&HB, PC(sim))
        Assert.False(sim.Memory.SFRSegment.TF0)
        ' The return address is the SJMP $ the interrupt came in on.
        Assert.Equal(&H3E, CInt(sim.Memory.IDATASegment(sim.Memory.SFRSegment(&H81) - 1)))
        Steps(sim, 4)
        Assert.Equal(&H3E, PC(sim))
        Assert.Equal(1, CInt(sim.Memory.IDATASegment(&H7)))
        Steps(sim, 20)
        Assert.True(CInt(sim.Memory.IDATASegment(&H7)) >= 2)
    End Sub

    <Fact>
    Public Sub BreakpointConditionAndHitCountStopOnTheRightPass()
        ' 0000: MOV R7,#5 / 0002: INC R6 / DJNZ R7,0002h / SJMP $
        Dim sim = Load(&H7F, &H5, &HE, &HDF, &HFD, &H80, &HFE)
        Dim debugger As New BxDebugger()
        ' At 0002h, counted only while R7 < 4, stopping on the second counted pass.
        Dim bp As New BxBreakpoint(Nothing, Nothing, "", "", 0, 0, "R7 < 4", BxBreakpointConditionType.WhenTrue, "", 0, "2", 2, BxHitCountType.Equal)
        bp.Enabled = True
        Dim list As New List(Of BxBreakpoint) From {bp}
        Dim stops As New List(Of Integer)
        For i As Integer = 1 To 14
            sim.DoSingleStep()
            If BxDebugger.BreakpointReached(list, PC(sim), New Bridalio.MCS51.Assembler.DebugInfoEntry() {}, Function(name As String) debugger.SymbolValue(sim, name)) Then
                stops.Add(CInt(sim.Memory.IDATASegment(&H7)))
            End If
        Next
        ' Passes with R7 = 5, 4 fail the condition; R7 = 3 is hit 1, R7 = 2 is hit 2.
        Assert.Equal(New Integer() {2}, stops.ToArray())
        Assert.Equal(3, bp.CurrentHits)

        Dim every2nd As New BxBreakpoint(Nothing, Nothing, "", "", 0, 0, "", BxBreakpointConditionType.WhenTrue, "", 0, "2", 2, BxHitCountType.Multiple)
        every2nd.Enabled = True
        sim = Load(&H7F, &H5, &HE, &HDF, &HFD, &H80, &HFE)
        stops.Clear()
        For i As Integer = 1 To 14
            sim.DoSingleStep()
            If BxDebugger.BreakpointReached(New List(Of BxBreakpoint) From {every2nd}, PC(sim), New Bridalio.MCS51.Assembler.DebugInfoEntry() {}, Function(name As String) debugger.SymbolValue(sim, name)) Then
                stops.Add(CInt(sim.Memory.IDATASegment(&H7)))
            End If
        Next
        Assert.Equal(New Integer() {4, 2}, stops.ToArray())
    End Sub

    <Fact>
    Public Sub StepsOfASimulatorThatWasNeverLoadedAreTimed()
        ' A new simulator steps through its empty code memory (NOPs) before any program is loaded.
        Dim sim As New MCS51ExtendedSimulator()
        Steps(sim, 150)
        Assert.Equal(150, PC(sim))
    End Sub

    <Fact>
    Public Sub Timer2ReloadsOnAFallingEdgeOfT2exOnly()
        ' MOV T2CON,#0Ch (TR2, EXEN2: reload mode) / NOP / NOP / NOP / CLR P1.1 (T2EX) / NOP
        Dim sim = Load(&H75, &HC8, &HC, &H0, &H0, &H0, &HC2, &H91, &H0)
        Steps(sim, 4)
        ' T2EX stays high after the reset: the timer counts and asks for no reload.
        Assert.True(sim.Memory.SFRSegment.TL2 >= 3)
        Assert.False(sim.Memory.SFRSegment.EXF2)
        Steps(sim, 1)
        ' The falling edge reloads RCAP2 (0) and sets EXF2.
        Assert.Equal(0, CInt(sim.Memory.SFRSegment.TL2))
        Assert.True(sim.Memory.SFRSegment.EXF2)
        Steps(sim, 1)
        Assert.Equal(1, CInt(sim.Memory.SFRSegment.TL2))
    End Sub

    <Fact>
    Public Sub Timer1InMode2WithReloadFFhRunsOnAcrossATwoCycleInstruction()
        ' MOV TMOD,#20h / MOV TH1,#0FFh / MOV TL1,#0FFh / SETB TR1 / MOV 30h,#1 (two cycles) / NOP
        Dim sim = Load(&H75, &H89, &H20, &H75, &H8D, &HFF, &H75, &H8B, &HFF, &HD2, &H8E, &H75, &H30, &H1, &H0)
        Steps(sim, 6)
        Assert.True(sim.Memory.SFRSegment.TF1)
        Assert.Equal(1, CInt(sim.Memory.IDATASegment(&H30)))
        Assert.Equal(15, PC(sim))
    End Sub

    <Fact>
    Public Sub WatchRowKeepsItsBitsAddressAndCommentWhenWidenedAndCloned()
        Dim row As New WatchGridRows.WatchValueRow()
        row.Value = &H81
        row.UpdateLabel("30h", False)
        row.SetComment("Data")
        row.SetWordLength(Bridalio.MCS51.Assembler.WordLength.Word)
        ' The bit subrows run from bit 15 down to bit 0.
        Dim bits As String = String.Concat(row.SubRows.Cast(Of Bridalio.Windows.Forms.Rows.FastRow)().Select(Function(r) CStr(DirectCast(r.Cells(1), Bridalio.Windows.Forms.Cells.FastIntegerCell).Value)))
        Assert.Equal("0000000010000001", bits)

        Dim copy As WatchGridRows.WatchValueRow = DirectCast(row.Clone(), WatchGridRows.WatchValueRow)
        Assert.Equal("30H", DirectCast(copy.Cells(2), Bridalio.Windows.Forms.Cells.FastTextCell).Text)
        Assert.Equal("Data", copy.GetComment())

        row.SetWordLength(Bridalio.MCS51.Assembler.WordLength.None)
        row.SetWordLength(Bridalio.MCS51.Assembler.WordLength.Word)
        Assert.False(row.Cells(1).Readonly)
    End Sub

End Class
