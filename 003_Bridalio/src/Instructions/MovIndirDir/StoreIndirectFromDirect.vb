Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovIndirDir
Friend Class StoreIndirectFromDirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub


	' *****************************************************************************
	' Instruction         MOV @Ri, direct
	' Bytes               2
	' Cycles              2
	' Binary code         1010 011i          direct byte
	' *****************************************************************************
	Public Overrides Sub Perform()

		' RegisterNumber first holds the index (opcode 0xA6 gives R0, 0xA7 gives R1), then the
		' pointer value read from that register.
		Dim RegisterNumber As Integer
		Dim TargetByte As Integer

		' Read data.
		RegisterNumber = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &HA6
		RegisterNumber = _simulator.Memory.Rn(RegisterNumber)
		TargetByte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.ProgramSegment.Programcounter += 2
      ' Example: R0 = 0x30 stores the direct byte into IDATA 0x30.
      _simulator.Memory.IDATASegment(RegisterNumber) = _simulator.Memory(TargetByte)

   End Sub

End Class
End Namespace
