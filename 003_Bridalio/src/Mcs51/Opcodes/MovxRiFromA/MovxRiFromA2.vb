Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovxRiFromA
Friend Class MovxRiFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Opcode minus 242 picks R0 or R1 for opcodes 242 and 243. That value is the low address
        ' byte.
        Dim ix As Integer = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 242)

        Dim l As Integer = ix
        ' SFR 160 gives the high byte, so 1 there and R1 at 255 writes external byte 511.
        Dim h As Integer = _simulator.Memory.SFRSegment(160)
        Dim v As Integer = (h << 8 Or l) And 65535
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.ExternalSegment(v) = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
    End Sub
End Class
End Namespace
