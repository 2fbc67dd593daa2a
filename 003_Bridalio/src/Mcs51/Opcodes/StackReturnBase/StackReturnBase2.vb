Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.StackReturnBase
''' <summary>
''' Base for return opcodes. PopReturnAddress pops two stack bytes into the counter.
''' </summary>
Friend MustInherit Class StackReturnBase2 : Inherits Mcs51Instruction

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Protected Sub PopReturnAddress()
        Dim newpc As Integer
        ' The high byte is popped first: stack pointer 9, with 18 at 9 and 52 at 8, gives counter
        ' 4660 and pointer 7.
        newpc = CInt(_simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(129))) << 8
        _simulator.Memory.SFRSegment(129) = CByte((_simulator.Memory.SFRSegment(129) - 1) And 255)
        newpc = newpc Or _simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(129))
        _simulator.Memory.SFRSegment(129) = CByte((_simulator.Memory.SFRSegment(129) - 1) And 255)
        _simulator.Memory.ProgramSegment.Programcounter = newpc
    End Sub
End Class
End Namespace
