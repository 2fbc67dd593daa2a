Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovDirIndir
Friend Class LoadDirectFromIndirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instructions:     MOV direct, @Ri
	' Bytes:            2
	' Cycles:           1
	' Binary Code:      1000 011i          direct byte
	' bits affected:    No.
	' *****************************************************************************
	Public Overrides Sub Perform()

		' RegisterNumber first holds the register index (opcode 0x86 gives R0, 0x87 gives R1). It
		' is then overwritten with that register's content, which is the IDATA address.
		Dim RegisterNumber As Integer
		Dim TargetByte As Integer

		' Read Registers.
		'------------------------------------------------------------------------
		RegisterNumber = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H86
		RegisterNumber = _simulator.Memory.Rn(RegisterNumber)

		TargetByte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Write Memory.
		'------------------------------------------------------------------------
		_simulator.Memory.ProgramSegment.Programcounter += 2
		' Example: R1 = 0x40 reads IDATA 0x40 and stores that byte at the direct address.
		_simulator.Memory(TargetByte) = _simulator.Memory.IDATASegment(RegisterNumber)

	End Sub

End Class
End Namespace
