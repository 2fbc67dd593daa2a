Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovcAFromAPlusPc
Friend Class MovcAFromAPlusPc2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim add As Integer
        Dim pc As Integer = _simulator.Memory.ProgramSegment.Programcounter
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' The table address counts from the instruction after the MOVC. Masking keeps it within
        ' 16 bits: counter 65534 plus 1 plus accumulator 5 reads program byte 4.
        add = (pc + 1 + a) And 65535
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.ProgramSegment(add)
    End Sub
End Class
End Namespace
