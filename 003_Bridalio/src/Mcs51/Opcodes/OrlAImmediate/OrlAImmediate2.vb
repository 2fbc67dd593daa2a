Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlAImmediate
''' <summary>
''' Emulates a two-byte instruction that ORs an immediate operand into the accumulator. Perform
''' reads the accumulator and the byte after the opcode, then advances the counter past both bytes.
''' Last, it stores the result masked to one byte.
''' </summary>
Friend Class OrlAImmediate2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' The immediate mask follows the opcode; accumulator 5 Or 10 gives 15, and the counter
        ' skips both bytes.
        Dim m As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        ' The operand must be fetched before this step, because it is addressed relative to the
        ' counter's position at the opcode.
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((a Or m) And 255)
    End Sub
End Class
End Namespace
