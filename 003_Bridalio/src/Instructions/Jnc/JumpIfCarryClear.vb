Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jnc
''' <summary>
''' Executes JNC: relative jump taken when the carry flag at bit address 0xD7 is clear.
''' </summary>
Friend Class JumpIfCarryClear
	Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:      JNC rel
	' Bytes:            2
	' Cycles:           2
	' Binary code:      0101 0000      relative address
	' bits affected:    None
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim Offset As Integer

		' Read Parameters.
		Offset = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		' Advancing by two before the jump makes the offset relative to the next instruction; e.g.
		' PC 0x0300 with offset 0x80 gives 0x0282.
		_simulator.Memory.ProgramSegment.Programcounter += 2

		' Check Flag.
		If _simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = False Then
			_simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(Offset))
		End If

	End Sub

End Class
End Namespace
