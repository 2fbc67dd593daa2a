' Stand-in for the BX48's code snippet machine (the programs 019's code snippet compiler makes): the
' simulated BX48 takes a program (90), runs it (91) against the chip in its socket and answers the
' log entries (92) and the values it stored (see 019 CodeSnippets/BxCodeSnippetRunner.vb).
'
' The machine: 256 registers of 32 bits (0 ACC, 1 AddressPins, 2 AddressICJANE), a call stack of 16,
' 48 pins with a level (SETPIN, CLRPIN: Z), a connection (PinCon) and a driver state (BXDATA). Load
' takes the next input value (0 when none is left), Store appends a register to the output;
' ReadChip (CHIPR) puts the chip byte at AddressPins into ACC, DriveChip (CHIPW) programs ACC there
' (bits go from 1 to 0 only); IRQ (INTERRUPT_CONST...) sends a log entry of the category given,
' with ACC (12 or 32 bits) as first value; Voltage (INTERRUPT_CONST_24_ACC_Bits) sets the supply of
' its channel (0 VCC, 1 VCCIO, 3 V2, 5 VPP, 6 VHH) to ACC's low 18 bits in mV. A run ends at SNIPEND
' (status 5A), at a RET without a call (5A), on a call stack overflow (E5, with a log entry
' FailureCallOverflow) or after StepLimit commands (E6, with a log entry Failure).

Namespace Bridalio.Hardware.Simulation

    Partial Public Class SimulatedProgrammerConnection

        Public Const StepLimit As Integer = 10000000
        Private Const RecordLength As Integer = 13

        Private mSnippet As Byte()()

        ''' <summary>The registers as the last snippet run left them.</summary>
        Public ReadOnly Property SnippetRegisters As Long() = New Long(255) {}
        ''' <summary>Pin levels (0, 1, 2 for Z), connection states and driver states, index = pin number.</summary>
        Public ReadOnly Property PinLevels As Byte() = New Byte(48) {}
        Public ReadOnly Property PinConnections As Byte() = New Byte(48) {}
        Public ReadOnly Property PinDrivers As Byte() = New Byte(48) {}
        ''' <summary>The wait time the last run spent in WAIT, in 10 ns steps.</summary>
        Public Property SnippetWaitTime As Long

        ''' <summary>90: takes the program.</summary>
        Private Sub LoadSnippet(frame As Byte())
            Dim count As Integer = If(frame.Length >= 3, (CInt(frame(1)) << 8) Or frame(2), -1)
            If count < 0 OrElse frame.Length <> 3 + count * RecordLength Then
                Answer(BxUsbPipes.ReadDataIn, &H90, &HE4)
                Return
            End If
            mSnippet = New Byte(count - 1)() {}
            For i As Integer = 0 To count - 1
                mSnippet(i) = New Byte(RecordLength - 1) {}
                Array.Copy(frame, 3 + i * RecordLength, mSnippet(i), 0, RecordLength)
            Next
            Answer(BxUsbPipes.ReadDataIn, &H90, &H5A)
        End Sub

        Private Shared Function Long32(frame As Byte(), index As Integer) As Long
            Return (CLng(frame(index)) << 24) Or (CLng(frame(index + 1)) << 16) Or (CLng(frame(index + 2)) << 8) Or frame(index + 3)
        End Function

        Private Shared Sub AddLong(list As List(Of Byte), value As Long)
            list.Add(CByte((value >> 24) And &HFF))
            list.Add(CByte((value >> 16) And &HFF))
            list.Add(CByte((value >> 8) And &HFF))
            list.Add(CByte(value And &HFF))
        End Sub

        Private Sub Log(category As Integer, address As Long, read As Long, expected As Long, value1 As Long, value2 As Long)
            Dim f As New List(Of Byte) From {&H92, CByte(category And &HFF)}
            For Each v In {address, read, expected, value1, value2}
                AddLong(f, v)
            Next
            Answer(BxUsbPipes.ReadDataIn, f.ToArray())
        End Sub

        ''' <summary>91: runs the program with the input values of the frame.</summary>
        Private Sub RunSnippet(frame As Byte())
            Dim input As New Queue(Of Long)
            Dim n As Long = If(frame.Length >= 5, Long32(frame, 1), 0)
            For i As Integer = 0 To CInt(Math.Min(n, (frame.Length - 5) \ 4)) - 1
                input.Enqueue(Long32(frame, 5 + i * 4))
            Next
            Dim output As New List(Of Long)
            Dim status As Byte = Execute(input, output)
            Dim f As New List(Of Byte) From {&H91, status}
            AddLong(f, output.Count)
            For Each v In output
                AddLong(f, v)
            Next
            Answer(BxUsbPipes.ReadDataIn, f.ToArray())
        End Sub

        Private Function Execute(input As Queue(Of Long), output As List(Of Long)) As Byte
            If mSnippet Is Nothing Then Return &HE0
            Array.Clear(SnippetRegisters, 0, SnippetRegisters.Length)
            SnippetWaitTime = 0
            Dim r As Long() = SnippetRegisters
            Dim stack As New Stack(Of Integer)
            Dim pc As Integer = 0
            Dim steps As Integer = 0
            Do While pc >= 0 AndAlso pc < mSnippet.Length
                steps += 1
                If steps > StepLimit Then
                    Log(SnippetDebugLogCategory.Failure, r(1), 0, 0, pc, 0)
                    Return &HE6
                End If
                Dim c As Byte() = mSnippet(pc)
                Dim cmd As Integer = c(0), special As Integer = c(1), r1 As Integer = c(2), r2 As Integer = c(3)
                Dim v8 As Integer = c(4), pin As Integer = c(5)
                Dim data As Long = Long32(c, 6)
                Dim target As Integer = (CInt(c(10)) << 8) Or c(11)
                Dim hasRegister2 As Boolean = (c(12) And 1) <> 0
                Dim nextPc As Integer = pc + 1
                Select Case CType(cmd, BxCsCommands)
                    Case BxCsCommands.NONE
                    Case BxCsCommands.LOAD : r(r1) = If(input.Count > 0, input.Dequeue() And &HFFFFFFFFL, 0)
                    Case BxCsCommands.STORE : output.Add(r(r1))
                    Case BxCsCommands.MOVD : r(r1) = data
                    Case BxCsCommands.MOVR : r(r1) = r(r2)
                    Case BxCsCommands.ADD : r(r1) = (r(r1) + data) And &HFFFFFFFFL
                    Case BxCsCommands.ADDR : r(r1) = (r(r1) + r(r2)) And &HFFFFFFFFL
                    Case BxCsCommands.SUBB : r(r1) = (r(r1) - data) And &HFFFFFFFFL
                    Case BxCsCommands.SUBBR : r(r1) = (r(r1) - r(r2)) And &HFFFFFFFFL
                    Case BxCsCommands.ANL : r(r1) = r(r1) And data
                    Case BxCsCommands.ANLR : r(r1) = r(r1) And r(r2)
                    Case BxCsCommands.ORL : r(r1) = r(r1) Or data
                    Case BxCsCommands.ORLR : r(r1) = r(r1) Or r(r2)
                    Case BxCsCommands.XRL : r(r1) = r(r1) Xor data
                    Case BxCsCommands.XRLR : r(r1) = r(r1) Xor r(r2)
                    Case BxCsCommands.SL
                        Dim shift As Integer = CInt(If(hasRegister2, r(r2), v8) And 63)
                        r(r1) = If(shift >= 32, 0, (r(r1) << shift) And &HFFFFFFFFL)
                    Case BxCsCommands.SR
                        Dim shift As Integer = CInt(If(hasRegister2, r(r2), v8) And 63)
                        r(r1) = If(shift >= 32, 0, r(r1) >> shift)
                    Case BxCsCommands.CMPJE : If r(r1) = data Then nextPc = target
                    Case BxCsCommands.CMPJER : If r(r1) = r(r2) Then nextPc = target
                    Case BxCsCommands.CMPJNE : If r(r1) <> data Then nextPc = target
                    Case BxCsCommands.CMPJNER : If r(r1) <> r(r2) Then nextPc = target
                    Case BxCsCommands.ICJANE
                        r(1) = (r(1) + 1) And &HFFFFFFFFL
                        If r(1) <> r(2) Then nextPc = target
                    Case BxCsCommands.JUMP : nextPc = target
                    Case BxCsCommands.JPHIGH : If pin <= 48 AndAlso PinLevels(pin) <> 0 Then nextPc = target
                    Case BxCsCommands.JPLOW : If pin <= 48 AndAlso PinLevels(pin) = 0 Then nextPc = target
                    Case BxCsCommands.CALL
                        If stack.Count >= 16 Then
                            Log(SnippetDebugLogCategory.FailureCallOverflow, r(1), 0, 0, pc, stack.Count)
                            Return &HE5
                        End If
                        stack.Push(pc + 1)
                        nextPc = target
                    Case BxCsCommands.RET
                        If stack.Count = 0 Then Return &H5A
                        nextPc = stack.Pop()
                    Case BxCsCommands.SETPIN : If pin <= 48 Then PinLevels(pin) = CByte(If(v8 <> 0, 1, 0))
                    Case BxCsCommands.CLRPIN : If pin <= 48 Then PinLevels(pin) = 2 ' high impedance
                    Case BxCsCommands.CTRL
                        If special = CInt(BxCsSpecialCommands.SNIPEND) Then Return &H5A
                        Control(special, v8, pin, r, output)
                    Case BxCsCommands.WAIT : SnippetWaitTime += data
                End Select
                pc = nextPc
            Loop
            Return &H5A
        End Function

        Private Sub Control(special As Integer, v8 As Integer, pin As Integer, r As Long(), output As List(Of Long))
            Select Case CType(special, BxCsSpecialCommands)
                Case BxCsSpecialCommands.BXDATA : If pin <= 48 Then PinDrivers(pin) = CByte(v8)
                Case BxCsSpecialCommands.BXDATAV ' ACC = state << 8 Or pin
                    Dim p As Integer = CInt(r(0) And &HFF)
                    If p <= 48 Then PinDrivers(p) = CByte((r(0) >> 8) And &HFF)
                Case BxCsSpecialCommands.BXENA, BxCsSpecialCommands.BXENAV ' the driver takes its state
                Case BxCsSpecialCommands.CHIPR
                    Dim a As Long = r(1)
                    r(0) = If(Chip Is Nothing OrElse a >= Chip.Memory.Length, &HFF, Chip.Memory(CInt(a)))
                Case BxCsSpecialCommands.CHIPW
                    Dim a As Long = r(1)
                    If Chip IsNot Nothing AndAlso Chip.LockLevel = 0 AndAlso a < Chip.Memory.Length Then
                        Chip.Memory(CInt(a)) = Chip.Memory(CInt(a)) And CByte(r(0) And &HFF)
                    End If
                Case BxCsSpecialCommands.PinCon : If pin <= 48 Then PinConnections(pin) = CByte(v8)
                Case BxCsSpecialCommands.PinConV ' ACC = state << 8 Or pin
                    Dim p As Integer = CInt(r(0) And &HFF)
                    If p <= 48 Then PinConnections(p) = CByte((r(0) >> 8) And &HFF)
                Case BxCsSpecialCommands.INTERRUPT_CONST : Log(v8, r(1), 0, 0, 0, 0)
                Case BxCsSpecialCommands.INTERRUPT_CONST_12_ACC_Bits : Log(v8, r(1), 0, 0, r(0) And &HFFF, 0)
                Case BxCsSpecialCommands.INTERRUPT_CONST_24_ACC_Bits ' a supply voltage (channel 0 VCC, 1 VCCIO, 3 V2, 5 VPP, 6 VHH)
                    Dim mV As Integer = CInt(r(0) And &H3FFFF)
                    Select Case v8
                        Case 0 : Voltages(2) = mV : mVcc = mV
                        Case 1 : Voltages(3) = mV
                        Case 3 : Voltages(4) = mV
                        Case 5 : Voltages(0) = mV
                        Case 6 : Voltages(1) = mV
                    End Select
                Case BxCsSpecialCommands.INTERRUPT_CONST_32_ACC_Bits : Log(v8, r(1), 0, 0, r(0), 0)
            End Select
        End Sub

    End Class

End Namespace
