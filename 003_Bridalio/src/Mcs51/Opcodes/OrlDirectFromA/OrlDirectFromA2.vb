Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlDirectFromA
Friend Class OrlDirectFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim addr As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' The old byte is read through the same direct address it is written back to, so it is
        ' updated in place: 240 Or 15 gives 255.
        Dim m As Integer = _simulator.Memory(addr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory(addr) = CByte((a Or m) And 255)
    End Sub
End Class
End Namespace
