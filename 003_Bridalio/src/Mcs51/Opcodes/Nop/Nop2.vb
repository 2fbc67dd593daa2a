Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.Nop
''' <summary>
''' Emulates an instruction that does no work: Perform only advances the shared program counter by
''' one and leaves the accumulator, the registers and the memory segments unchanged.
''' </summary>
Friend Class Nop2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Byte, ByVal cycles As Integer, ByVal len As Integer)
        ' The opcode already arrives as a Byte, so it is passed straight through without
        ' conversion.
        MyBase.New(sim, code, cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Nothing changes except the counter, which moves past this one-byte opcode.
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
