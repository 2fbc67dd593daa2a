Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovxAFromDptr
Friend Class MovxAFromDptr2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim l As Integer = _simulator.Memory.SFRSegment(130)
        Dim h As Integer = _simulator.Memory.SFRSegment(131)
        ' The address is SFR 131 as the high byte and SFR 130 as the low; 2 and 5 read external
        ' byte 517 into the accumulator.
        Dim v As Integer = (h << 8 Or l) And 65535
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.ExternalSegment(v)
    End Sub
End Class
End Namespace
