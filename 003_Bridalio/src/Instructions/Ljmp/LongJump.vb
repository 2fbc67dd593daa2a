Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Ljmp
''' <summary>
''' Executes LJMP, loading an absolute 16-bit target. The PC is overwritten, so it is never
''' incremented.
''' </summary>
Friend Class LongJump
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

    '*****************************************************************************
    ' Instruction            LJMP addr16
    ' Bytes                  3
    ' Cycles                 2
    ' Binary code            0000 0010          addr15 to addr8            addr7 to addr0
    ' Description            Long jump.
    ' bits affected          None
    '*****************************************************************************
	Public Overrides Sub Perform()

		Dim Addr15To8 As Integer
		Dim Addr7To0 As Integer

		' The high address byte comes first in program memory, right after the opcode.
		Addr15To8 = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		Addr7To0 = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

        ' Example: bytes 0x12 then 0x34 give the target 0x1234.
        _simulator.Memory.ProgramSegment.Programcounter = CInt((Addr15To8 << 8) Or Addr7To0)

    End Sub

End Class
End Namespace
