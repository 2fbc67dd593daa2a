Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddIndirect

Friend Class AddIndirectInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ADD A,@Ri uses opcodes &H26 and &H27, so subtracting &H26 selects R0 or R1. That
        ' register holds the internal RAM address of the operand.
        bsaddr = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H26S)
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.IDATASegment(bsaddr)
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand))
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class

End Namespace
