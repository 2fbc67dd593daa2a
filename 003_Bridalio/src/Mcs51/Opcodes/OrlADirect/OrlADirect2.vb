Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlADirect
Friend Class OrlADirect2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim addr As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' Only the accumulator changes, and the direct byte is read and left as it was.
        ' Accumulator 1 Or memory 4 gives 5.
        Dim m As Integer = _simulator.Memory(addr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((a Or m) And 255)
    End Sub
End Class
End Namespace
