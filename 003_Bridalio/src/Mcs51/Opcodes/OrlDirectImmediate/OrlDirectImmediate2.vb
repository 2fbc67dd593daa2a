Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlDirectImmediate
Friend Class OrlDirectImmediate2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' The operands are the direct address at PC+1 and the mask at PC+2. Both are read before
        ' the counter moves past the three bytes.
        Dim addr As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim m As Integer = _simulator.Memory(addr)
        Dim imm As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
        _simulator.Memory.ProgramSegment.Programcounter += 3

        _simulator.Memory(addr) = CByte((m Or imm) And 255)
    End Sub
End Class
End Namespace
