Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.JmpAtADptr
Friend Class JumpIndirectAccDptr
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		' BaseAddress must lie in 0..255; CByte raises an OverflowException for anything outside
		' that range.
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

    '************************************************************************************
    ' Instruction:  JMP @A+DPTR
    ' Bytes:        1
    ' Cycles:       2
    ' Binary code:  0111 0011
    ' Bits affected: None.
    '************************************************************************************
	Public Overrides Sub Perform()

		Dim DPH, DPL, ACCU As Integer

		' Read registers
		DPL = _simulator.Memory.SFRSegment(&H82)
		DPH = _simulator.Memory.SFRSegment(&H83)
		' Target is DPTR plus the unsigned accumulator; e.g. DPH 0x12, DPL 0x00 and A 0x34 give
		' 0x1234.
		ACCU = _simulator.Memory.SFRSegment(IDATARegister.eAcc)

		' Set new Programcounter.
		_simulator.Memory.ProgramSegment.Programcounter = ((DPH << 8) Or DPL) + ACCU

	End Sub

End Class
End Namespace
