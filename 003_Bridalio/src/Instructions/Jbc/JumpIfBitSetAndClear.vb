Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jbc
''' <summary>
''' Executes JBC: jumps, and clears the addressed bit, only when that bit is set.
''' </summary>
Friend Class JumpIfBitSetAndClear
	Inherits RelativeJumps.RelativeJumpInstruction

    Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
        MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
    End Sub

    ' *****************************************************************************
    ' Instruction:      JBC bit, rel
    ' Bytes:            3
    ' Cycles:           2
    ' Binary code:      0001 0000      bit address     relative address
    ' bits affected:    None
    ' *****************************************************************************
	Public Overrides Sub Perform()

		Dim BitAddress As Integer
		Dim Offset As Integer

		' Read Parameters.
		BitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		Offset = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		' Jump to target address.
		_simulator.Memory.ProgramSegment.Programcounter += 3
		' The PC already points past all three bytes, so the 8051 offset counts from the next
		' instruction; e.g. PC 0x0200 with offset 0xFB ends at 0x01FE.
		If _simulator.Memory.BitSegment(BitAddress) = True Then
			' The bit is cleared only on the jump path; a clear bit is left as is and execution
			' falls through.
			_simulator.Memory.BitSegment(BitAddress) = False
			_simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(Offset))
		End If

	End Sub

End Class
End Namespace
