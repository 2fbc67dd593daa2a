Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovDirReg
''' <summary>
''' Executes MOV direct,Rn, storing the selected register's value at a direct address.
''' </summary>
Friend Class StoreDirectFromRegister
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction:      MOV direct, Rn
	' Bytes:            2
	' Cycles:           2
	' Binary code:      1000 1nnn          direct address
	' bits affected:    None
	' *****************************************************************************
	Public Overrides Sub Perform()

		' The opcode minus 0x88 gives the register index: 0x88 is R0 and 0x8F is R7.
		Dim RegisterNumber As Integer
		Dim Address As Integer

		' Read Parameters.
		RegisterNumber = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H88
		Address = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Write register.
		_simulator.Memory.ProgramSegment.Programcounter += 2
		' The opcode and address are read relative to the old PC, so both reads must stay before
		' the increment.
		_simulator.Memory(Address) = _simulator.Memory.Rn(RegisterNumber)

	End Sub

End Class
End Namespace
