Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovCarryFromBit
''' <summary>
''' Executes MOV C,bit, copying the addressed bit into carry (bit address 0xD7); only carry changes.
''' </summary>
Friend Class LoadCarryFromBit
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instructions:     MOV C, bit
	' Bytes:            2
	' Cycles:           1
	' Binary code       1010 0010        bit address
	' bits affected:    CY
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim BitAddress As Integer

		' The bit address is the single byte after the opcode, so it must be read before the
		' two-byte PC advance.
		BitAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.ProgramSegment.Programcounter += 2

		_simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = _simulator.Memory.BitSegment(BitAddress)

	End Sub

End Class
End Namespace
