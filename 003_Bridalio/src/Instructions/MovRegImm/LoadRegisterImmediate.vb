Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovRegImm
''' <summary>
''' Executes MOV Rn,#data; the low three opcode bits pick R0 to R7.
''' </summary>
Friend Class LoadRegisterImmediate
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

    ' *****************************************************************************
    ' Instruction       MOV Rn, #data
    ' Bytes             2
    ' Cycles            2
    ' Binary code       0111 1nnn       immediate data
    ' bits affected     No
    ' *****************************************************************************
	Public Overrides Sub Perform()

		' Register is the opcode minus 0x78: 0x78 gives 0 and 0x7F gives 7; e.g. 0x7B loads R3.
		Dim Register As Integer
		Dim Data As Integer

		' Read Parameters.
		Register = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H78
		Data = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)

		' Move to Register.
		_simulator.Memory.ProgramSegment.Programcounter += 2
      ' Both reads are relative to the opcode, so they must come before the two-byte PC advance.
      _simulator.Memory.Rn(Register) = CByte(Data)

   End Sub

End Class
End Namespace
