Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovxDptrFromA
Friend Class MovxDptrFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim l As Integer = _simulator.Memory.SFRSegment(130)
        Dim h As Integer = _simulator.Memory.SFRSegment(131)
        ' This uses the same 16-bit address as the read form, with SFR 131 high and SFR 130 low.
        ' The accumulator is written to external memory there.
        Dim v As Integer = (h << 8 Or l) And 65535
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.ExternalSegment(v) = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
    End Sub
End Class
End Namespace
