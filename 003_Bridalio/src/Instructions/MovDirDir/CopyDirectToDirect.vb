Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovDirDir
''' <summary>
''' Executes MOV direct,direct, copying one direct-addressed byte to another.
''' </summary>
Friend Class CopyDirectToDirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:      MOV direct, direct
	' Bytes:            3
	' Cycles:           2
	' Binary code:      1000 0101          direct byte (src)    direct byte (dest)
	' bits affected:    None
	' *****************************************************************************
	Public Overrides Sub Perform()

		' The encoding places the source address at PC+1 and the destination at PC+2, the reverse
		' of the assembler operand order.
		Dim SourceAddress As Integer
		Dim DestAddress As Integer

		' Read Parameters.
		DestAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
		SourceAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Move to destination.
		_simulator.Memory.ProgramSegment.Programcounter += 3
		' If source and destination are equal, the byte is rewritten with its own value.
		_simulator.Memory(DestAddress) = _simulator.Memory(SourceAddress)

	End Sub

End Class
End Namespace
