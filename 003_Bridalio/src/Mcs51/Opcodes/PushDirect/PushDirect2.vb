Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.PushDirect
''' <summary>
''' Emulates a two-byte push that copies the value at a direct address onto the stack held in IDATA.
''' The operand byte after the opcode gives that address. The stack pointer in SFR 129 is raised
''' first, and the value is written at the new top.
''' </summary>
Friend Class PushDirect2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' The operand is read relative to the opcode, so this happens before the counter skips
        ' both bytes.
        Dim m As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        ' Increment before the store, mirroring the pop: stack pointer 7 writes IDATA 8, and 255
        ' wraps to 0.
        _simulator.Memory.SFRSegment(129) = CByte((_simulator.Memory.SFRSegment(129) + 1) And 255)
        ' The source is read through the memory object's own indexer at the direct address m.
        _simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(129)) = _simulator.Memory(m)
        _simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class
End Namespace
