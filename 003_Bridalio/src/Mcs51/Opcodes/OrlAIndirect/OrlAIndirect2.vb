Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlAIndirect
Friend Class OrlAIndirect2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Opcode minus 70 picks R0 or R1 for opcodes 70 and 71. That register's value indexes
        ' IDATA, and that byte is ORed into the accumulator.
        Dim i As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 70
        Dim m As Integer = _simulator.Memory.Rn(i)
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        Dim d As Integer = _simulator.Memory.IDATASegment(m)
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((a Or d) And 255)
    End Sub
End Class
End Namespace
