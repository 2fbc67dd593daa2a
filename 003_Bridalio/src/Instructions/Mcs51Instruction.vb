Imports Bridalio.Progstudio

Namespace Instructions
	''' <summary>
	''' Base for simulated instructions. Subclasses implement Perform, and Execute charges the cycle
	''' count to the simulator.
	''' </summary>
	Friend MustInherit Class Mcs51Instruction
		Implements ICommand
		
		Protected _simulator As MCS51Simulator
		
		Protected _opcode As Byte
		Protected _address As Integer
		Protected _cycles As Integer
		
		Protected Sub New(ByVal simulator As MCS51Simulator, ByVal opcode As Byte, ByVal address As Integer, ByVal cycles As Integer)
			
			Me._simulator = simulator
			Me._address = address
			Me._cycles = cycles
			
		End Sub
		
        Public MustOverride Sub Perform()
		
        Public Property Cycles As Integer Implements ICommand.Cycles
			Get
				Return Me._cycles
			End Get
			Set
				Me._cycles = Value
			End Set
        End Property
		
        Public Sub Execute() Implements ICommand.Execute

            Me.Perform()
            ' Cycles are added after Perform, so a count changed during Perform is the one
            ' charged.
            Me._simulator.Cycles += Me._cycles
		End Sub
    End Class
End Namespace
