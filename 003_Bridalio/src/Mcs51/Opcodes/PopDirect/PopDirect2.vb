Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.PopDirect
Friend Class PopDirect2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim m As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        ' Read at the current stack top first, then decrement: stack pointer 8 copies IDATA 8 and
        ' leaves 7. A pointer of 0 wraps to 255.
        _simulator.Memory(m) = _simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(129))
        _simulator.Memory.SFRSegment(129) = CByte((_simulator.Memory.SFRSegment(129) - 1) And 255)
        _simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class
End Namespace
