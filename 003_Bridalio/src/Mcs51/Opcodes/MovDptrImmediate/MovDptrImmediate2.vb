Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovDptrImmediate
Friend Class MovDptrImmediate2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' The high byte comes first in the code stream: bytes 18 and 52 after the opcode put 18 in
        ' SFR 131 and 52 in SFR 130.
        Dim hi As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim lo As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
        _simulator.Memory.ProgramSegment.Programcounter += 3
        _simulator.Memory.SFRSegment(131) = CByte(hi)
        _simulator.Memory.SFRSegment(130) = CByte(lo)
    End Sub
End Class
End Namespace
