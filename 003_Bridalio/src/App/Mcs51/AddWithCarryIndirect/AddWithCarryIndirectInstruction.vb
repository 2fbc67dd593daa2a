Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddWithCarryIndirect

Friend Class AddWithCarryIndirectInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim carry As Integer
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        carry = CType(IIf(_simulator.Memory.BitSegment(&HD7S), 1, 0), Integer)
        ' ADDC A,@Ri uses opcodes &H36 and &H37, so subtracting &H36 gives 0 or 1 for R0 or R1.
        ' That register holds the internal RAM address of the operand.
        bsaddr = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H36S)
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.IDATASegment(bsaddr)
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand, carry))
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class

End Namespace
