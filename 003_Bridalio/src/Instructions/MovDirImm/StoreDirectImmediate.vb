Option Explicit On
Imports Bridalio.Progstudio

Namespace Instructions.MovDirImm
''' <summary>
''' Executes MOV direct,#data. The first operand byte is the destination address and the second is
''' the value written there.
''' </summary>
Friend Class StoreDirectImmediate
	Inherits Instructions.Mcs51Instruction

	Public Sub New(ByVal System As MCS51Simulator, ByVal BaseAddress As Integer, ByVal HighByteMask As Integer, ByVal LowByteMask As Integer)
		MyBase.New(System, CByte(BaseAddress), HighByteMask, LowByteMask)
	End Sub

    ' *****************************************************************************
    ' Instruction:      MOV direct, #data
    ' Bytes:            3
    ' Cycles:           2
    ' Binary code:      0111 0101      direct address    Immediate data
    ' bits affected:    None
    ' *****************************************************************************
	Public Overrides Sub Perform()

		Dim DestinationAddress As Integer
		Dim Data As Integer

        ' Read Parameters.
		DestinationAddress = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
		Data = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)

		' Both operands are read relative to the opcode, so both reads must come before the PC
		' moves past all three bytes.
		_simulator.Memory.ProgramSegment.Programcounter += 3

        ' Move to Register.
		_simulator.Memory(DestinationAddress) = CByte(Data)

	End Sub

End Class
End Namespace
