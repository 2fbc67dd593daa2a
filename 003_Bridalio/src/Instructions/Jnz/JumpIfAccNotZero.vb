Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jnz
''' <summary>
''' Executes JNZ: relative jump taken when the accumulator (SFR 0xE0) is non-zero.
''' </summary>
Friend Class JumpIfAccNotZero
	Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Binary Code       0111 0000      relative address
	' Cycles            2
	' Bits Affected     None
	' Instruction       JNZ rel
	' *****************************************************************************
	Public Overrides Sub Perform()

		Dim ACCU As Integer
		Dim Offset As Integer

		' Read Parameters.
		ACCU = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
		Offset = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		_simulator.Memory.ProgramSegment.Programcounter += 2

		' Jump
		If ACCU <> 0 Then
			' Any accumulator value from 0x01 to 0xFF takes the jump; e.g. PC 0x0400 with offset
			' 0x02 gives 0x0404.
			_simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(Offset))
		End If
      
   End Sub

End Class
End Namespace
