Imports Bridalio.Progstudio
Imports Instructions
Imports System.Runtime.CompilerServices

Namespace Mcs51.Opcodes.MulAb
Friend Class MulAb2 : Inherits Mcs51Instruction
    <MethodImpl(MethodImplOptions.NoInlining)> _
     Sub New(ByVal sim As MCS51Simulator, ByVal code As Integer, ByVal cycles As Integer, ByVal len As Integer)
        MyBase.New(sim, CByte(code), cycles, len)
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Overrides Sub Perform()
        Dim x, y, z As Integer
        x = _simulator.Memory.SFRSegment(IDATARegister.eAcc)
        y = _simulator.Memory.SFRSegment(240)
        z = x * y
        ' Bit 210 is set only when the product needs a second byte; 20 times 30 is 600. Bit 215 is
        ' always cleared.
        If z > 255 Then _simulator.Memory.BitSegment(IDATABits.ePSW.eOv) = True Else _simulator.Memory.BitSegment(IDATABits.ePSW.eOv) = False
        _simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = False
        _simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(z And 255)
        ' The high byte goes to SFR 240: 600 leaves 88 in the accumulator and 2 there.
        _simulator.Memory.SFRSegment(240) = CByte((z >> 8) And 255)
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
