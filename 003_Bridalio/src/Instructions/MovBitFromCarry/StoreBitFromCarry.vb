Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovBitFromCarry
''' <summary>
''' Executes MOV bit,C, copying the carry flag (bit address 0xD7) into the addressed bit.
''' </summary>
Friend Class StoreBitFromCarry
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:   MOV bit, C
	' Bytes:         2
	' Cycles:        2
	' Binary code:   1001 0010    bit address
	' Bits affected: None
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim BitAddress As Integer

		' Read Parameters.
		BitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.ProgramSegment.Programcounter += 2
		' If the operand is 0xD7 itself, carry is copied onto itself and nothing changes.
		_simulator.Memory.BitSegment(BitAddress) = _simulator.Memory.BitSegment(IDATABits.ePSW.eCy)

	End Sub

End Class
End Namespace
