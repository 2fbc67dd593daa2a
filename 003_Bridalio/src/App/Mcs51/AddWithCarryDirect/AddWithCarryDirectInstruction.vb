Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddWithCarryDirect

Friend Class AddWithCarryDirectInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim carry As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ADDC A,direct: the old carry is read first, because AddWithFlags replaces CY with the
        ' carry out of this addition.
        carry = CType(IIf(_simulator.Memory.BitSegment(&HD7S), 1, 0), Integer)
        accumulator = _simulator.Memory(&HE0S)
        operand = _simulator.Memory(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1))
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand, carry))
        _simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class

End Namespace
