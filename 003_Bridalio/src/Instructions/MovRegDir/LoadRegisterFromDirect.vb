Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovRegDir
''' <summary>
''' Executes MOV Rn,direct, loading the selected register from a direct address.
''' </summary>
Friend Class LoadRegisterFromDirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:      MOV Rn, direct
	' Bytes:            2
	' Cycles:           2
	' Binary code:      1010 1rrr         direct address
	' bits affected:    None
	' *****************************************************************************
	Public Overrides Sub Perform()

		' The opcode minus 0xA8 selects the register: 0xA8 gives R0 and 0xAF gives R7; e.g. 0xAA
		' loads R2.
		Dim RegisterNumber As Integer
		Dim DirectAddress As Integer

		' Read Parameters.
		RegisterNumber = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &HA8
		DirectAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Move to register.
		_simulator.Memory.ProgramSegment.Programcounter += 2
		' The source is read through the direct-address indexer, while the destination is written
		' through Rn.
		_simulator.Memory.Rn(RegisterNumber) = _simulator.Memory(DirectAddress)

	End Sub

End Class
End Namespace
