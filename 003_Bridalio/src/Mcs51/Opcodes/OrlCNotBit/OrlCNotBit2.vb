Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.OrlCNotBit
Friend Class OrlCNotBit2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim bit As Integer = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        Dim carry As Boolean = _simulator.Memory.BitSegment(IDATABits.ePSW.eCy)
        Dim value As Boolean = _simulator.Memory.BitSegment(bit)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        ' The addressed bit is inverted only for the test and is not written back. Once bit 215 is
        ' true, it stays true.
        _simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = carry Or Not value
    End Sub
End Class
End Namespace
