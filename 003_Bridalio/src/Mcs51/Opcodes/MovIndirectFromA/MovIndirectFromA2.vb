Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovIndirectFromA
Friend Class MovIndirectFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Opcode minus 246 picks the pointer register, so opcodes 246 and 247 use R0 and R1. That
        ' register's value indexes IDATA.
        Dim ix As Integer = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 246)
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.IDATASegment(ix) = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
    End Sub
End Class
End Namespace
