Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jc
''' <summary>
''' Executes JC: relative jump taken when the carry flag is set.
''' </summary>
Friend Class JumpIfCarrySet
	Inherits RelativeJumps.RelativeJumpInstruction

    Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
        MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
    End Sub

    '******************************************************************************
    ' Instruction:  JC  rel
    ' Bytes:        2
    ' Cycles:       2
    ' Binary code:  0100 0000      relative address
    ' bits affected: no
    '******************************************************************************
	Public Overrides Sub Perform()

		Dim RelAddress As Integer

		' Read Parameters.
		RelAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Advance past both bytes first, because the 8051 relative offset counts from the
		' following instruction.
		_simulator.Memory.ProgramSegment.Programcounter += 2

		' Check Flag.
		If _simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = True Then
			' Reached only when carry (bit address 0xD7, PSW.7) is set; e.g. PC 0x0100 with offset
			' 0x10 ends at 0x0112.
			_simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(RelAddress))
		End If

	End Sub

End Class
End Namespace
