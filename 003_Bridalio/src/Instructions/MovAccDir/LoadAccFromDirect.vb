Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovAccDir
''' <summary>
''' Executes MOV A,direct, loading the accumulator (SFR 0xE0) from a direct address.
''' </summary>
Friend Class LoadAccFromDirect
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

   ' *****************************************************************************
	' Instruction:      MOV ACC, direct
	' Bytes:            2
	' Cycles:           2
	' Binary code:      1110 0101       direct address
	' bits affected:    Parity Overflow
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim SourceAddress As Integer

      ' Read Parameter.
		SourceAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
      ' Move to ACC.
		_simulator.Memory.ProgramSegment.Programcounter += 2
		' The source address is read relative to the old PC, so that read must precede the
		' increment; e.g. operand 0x30 copies the byte at direct address 0x30.
		_simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory(SourceAddress)

   End Sub

End Class
End Namespace
