Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jnb
''' <summary>
''' Executes JNB: relative jump taken when the addressed bit is clear. Unlike JBC, the bit is never
''' written.
''' </summary>
Friend Class JumpIfBitClear
	Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:      JNB bit, rel
	' Bytes:            3
	' Cycles:           2
	' Binary code:      0011 0000      bit address     relative address
	' Bits affected:    None
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim BitAddress As Integer
		Dim Offset As Integer

		' Read Parameters.
		BitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		Offset = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		' Jump to target address.
		_simulator.Memory.ProgramSegment.Programcounter += 3
		' The PC already points past the three bytes, so the offset counts from the next
		' instruction; offset 0x00 simply continues there.
		If _simulator.Memory.BitSegment(BitAddress) = False Then
			_simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(Offset))
		End If

	End Sub

End Class
End Namespace
