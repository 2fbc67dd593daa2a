Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddWithCarryRegister

Friend Class AddWithCarryRegisterInstruction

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
        ' ADDC A,Rn uses opcodes &H38 to &H3F, so subtracting &H38 gives register number 0 to 7.
        ' The old carry was already read above, before AddWithFlags replaces it.
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H38S
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.Rn(bsaddr)
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand, carry))
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class

End Namespace
