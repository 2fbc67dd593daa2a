Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlARegister
''' <summary>
''' Emulates the one-byte instruction that ORs one of the registers R0 to R7 into the accumulator.
''' The register index is taken from the opcode byte at the current counter, so it must be read
''' before the counter moves. The counter then advances one byte, and the masked result replaces the
''' accumulator.
''' </summary>
Friend Class OrlARegister2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' Opcode minus 72 maps opcodes 72 to 79 onto R0 through R7, and that register's value is
        ' ORed into the accumulator.
        Dim i As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 72
        Dim r As Integer = _simulator.Memory.Rn(i)
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((a Or r) And 255)
    End Sub
End Class
End Namespace
