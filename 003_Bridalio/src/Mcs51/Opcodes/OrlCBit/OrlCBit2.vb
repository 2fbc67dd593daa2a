Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlCBit
Friend Class OrlCBit2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        ' The operand byte is a bit address. Bit 215 becomes true if it was already set or if the
        ' addressed bit is set.
        Dim bit As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim carry As Boolean = _simulator.Memory.BitSegment(IDATABits.ePSW.eCy)
        Dim value As Boolean = _simulator.Memory.BitSegment(bit)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = carry Or value
    End Sub
End Class
End Namespace
