Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovxAFromRi
Friend Class MovxAFromRi2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Opcode minus 226 picks R0 or R1 for opcodes 226 and 227. Its value is the low address
        ' byte.
        Dim ix As Integer = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 226)

        Dim l As Integer = ix
        ' SFR 160 supplies the high byte: 3 there with R0 at 4 reads external byte 772.
        Dim h As Integer = _simulator.Memory.SFRSegment(160)
        Dim v As Integer = (h << 8 Or l) And 65535
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.ExternalSegment(v)
    End Sub
End Class
End Namespace
