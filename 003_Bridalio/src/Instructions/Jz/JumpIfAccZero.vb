Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.Jz
''' <summary>
''' Executes JZ: relative jump taken only when the accumulator (SFR 0xE0) holds zero.
''' </summary>
Friend Class JumpIfAccZero
	Inherits RelativeJumps.RelativeJumpInstruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, BaseAddress, HighByteMask, LowByteMask)
	End Sub

	' *****************************************************************************
	' Instruction       JZ rel
	' Bytes             2
	' Cycles            2
	' Binary code:      0110 0000    relative address
	' bits affected:    none
	' *****************************************************************************
    Public Overrides Sub Perform()

        Dim ACCU As Integer
        Dim Offset As Integer

        '////////////////////// Read Parameter /////////////////////////

        ACCU = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        Offset = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Step past the opcode and offset first, since the 8051 offset is relative to the
		' following instruction.
		_simulator.Memory.ProgramSegment.Programcounter += 2

        '///////////////// Criteria //////////////////////

        If ACCU = 0 Then
            ' Example: PC 0x0050 with offset 0xFE lands on 0x0050 itself, a jump-to-self loop for
            ' as long as A stays zero.
            _simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(CByte(Offset))
        End If

    End Sub

End Class
End Namespace
