Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ReturnFromInterrupt
Friend Class ReturnFromInterrupt2
    Inherits Mcs51.Opcodes.StackReturnBase.StackReturnBase2
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    ''' <summary>
    ''' RETI: the return address is popped first, then the interrupt state is updated.
    ''' </summary>
    Public Overrides Sub Perform()
        PopReturnAddress()
        Me._simulator.Interrupts.PopPriority()
    End Sub

End Class
End Namespace
