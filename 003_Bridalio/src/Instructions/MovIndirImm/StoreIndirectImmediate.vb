Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovIndirImm
Friend Class StoreIndirectImmediate
 Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

    ' *****************************************************************************
    ' Binary Code       0111 011i           #data
    ' Cycles            2
    ' Bits Affected     None
    ' Instruction       MOV @Ri, #data
    ' *****************************************************************************
	Public Overrides Sub Perform()

		' Register is the opcode minus 0x76, so 0x76 gives 0 (R0) and 0x77 gives 1 (R1).
		Dim Register As Integer
		Dim Data As Integer

		' Read Data.
		Register = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H76
		Data = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Move to register.
		_simulator.Memory.ProgramSegment.Programcounter += 2
      ' Rn(Register) supplies the pointer value; the data lands in IDATA, not in the register
      ' itself.
      _simulator.Memory.IDATASegment(_simulator.Memory.Rn(Register)) = CByte(Data)

   End Sub

End Class
End Namespace
