Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovRegisterFromA
Friend Class MovRegisterFromA2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' Opcode minus 248 gives the register number: opcodes 248 to 255 map to R0 through R7, and
        ' the accumulator is copied there.
        Dim ix As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - 248
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.Rn(ix) = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
    End Sub
End Class
End Namespace
