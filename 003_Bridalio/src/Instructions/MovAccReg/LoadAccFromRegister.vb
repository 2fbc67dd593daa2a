Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovAccReg
''' <summary>
''' Executes MOV A,Rn. It is a single-byte instruction; the register number comes from the opcode,
''' not from an operand.
''' </summary>
Friend Class LoadAccFromRegister
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' ****************************************************************************
	' Instruction:      MOV ACC, Rn 
	' Bytes:            1
	' Cycles:           1
	' Binary code:      1110 1nnn    Register number
	' bits affected:    Parity 
	' ****************************************************************************
	Public Overrides Sub Perform()

		' The opcode minus 0xE8 gives 0 to 7: 0xE8 is R0 and 0xEF is R7; e.g. 0xEC copies R4 into
		' the accumulator.
		Dim RegisterNumber As Integer

		' Read Parameters.
		' ----------------
		RegisterNumber = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &HE8

		' Move to ACC.
		' ------------
		_simulator.Memory.ProgramSegment.Programcounter += 1
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.Rn(RegisterNumber)

	End Sub

End Class
End Namespace
