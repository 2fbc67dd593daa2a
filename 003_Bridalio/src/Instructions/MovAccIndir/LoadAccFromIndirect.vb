Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovAccIndir
Friend Class LoadAccFromIndirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

   ' *****************************************************************************
	' Bytes:            1
	' Cycles:           1
	' Binary code:      1110 011i
   ' Description:      Move content of internal RAM addressed by register Ri to ACC
	' *****************************************************************************
	Public Overrides Sub Perform()

		' Register first holds the index (0xE6 gives R0, 0xE7 gives R1), then the pointer value
		' used as the IDATA address.
		Dim Register As Integer

		' Read Data.
		Register = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &HE6
		Register = _simulator.Memory.Rn(Register)

		_simulator.Memory.ProgramSegment.Programcounter += 1

      ' Move to ACC.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.IDATASegment(Register)

   End Sub

End Class
End Namespace
