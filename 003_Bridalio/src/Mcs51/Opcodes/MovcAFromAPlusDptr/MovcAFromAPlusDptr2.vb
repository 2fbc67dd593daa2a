Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MovcAFromAPlusDptr
''' <summary>
''' Emulates a one-byte instruction that loads the accumulator with a program-memory byte. The
''' address is the accumulator plus the 16-bit value built from SFR 131 and 130.
''' </summary>
Friend Class MovcAFromAPlusDptr2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim add As Integer
        Dim a As Integer = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        Dim ih As Integer = _simulator.Memory.SFRSegment(131)
        Dim il As Integer = _simulator.Memory.SFRSegment(130)
        ' SFR 131 is the high byte and 130 the low: 1 and 16 give 272. Adding accumulator 200
        ' reads program byte 472, wrapped to 16 bits.
        Dim i As Integer = ih << 8 Or il
        add = (a + i) And 65535
        ' Moving the counter before the store is harmless, because the address was already
        ' computed.
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = _simulator.Memory.ProgramSegment(add)
    End Sub
End Class
End Namespace
