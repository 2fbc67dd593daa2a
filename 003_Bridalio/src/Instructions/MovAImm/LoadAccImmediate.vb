Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovAImm
''' <summary>
''' Executes MOV A,#data, copying the byte after the opcode into the accumulator.
''' </summary>
Friend Class LoadAccImmediate
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		' BaseAddress must lie in 0..255; CByte raises an OverflowException for anything outside
		' that range.
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction: MOV     A, #data
	' Bytes:       2
	' Cycles:      1
	' Binary code: 0111 0100      immediate data 
	' Bits Affected: Parity
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim Result As Byte

		' Read Data.
		Result = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		_simulator.Memory.ProgramSegment.Programcounter += 2
		' Move to ACCU.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = Result

	End Sub

End Class
End Namespace
