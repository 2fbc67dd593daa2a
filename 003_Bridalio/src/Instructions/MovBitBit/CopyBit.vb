Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovBitBit
''' <summary>
''' Executes MOV bit,bit as coded here: the byte at PC+1 names the target bit and the byte at PC+2
''' names the source bit.
''' </summary>
Friend Class CopyBit
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:   MOV bit, bit
	' Bytes:         3
	' Cycles:        2
	' Binary code:   1000 0101           target bit address            source bit address
	' Bits Affected: CY
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim SourceBitAddress As Integer
		Dim TargetBitAddress As Integer

		' Read Parameters.
		SourceBitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
		TargetBitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' The PC moves past all three bytes only after both operand reads.
		_simulator.Memory.ProgramSegment.Programcounter += 3

		' The source is read before the target is written, so equal addresses leave the bit
		' unchanged.
		_simulator.Memory.BitSegment(TargetBitAddress) = _simulator.Memory.BitSegment(SourceBitAddress)

	End Sub

End Class
End Namespace
