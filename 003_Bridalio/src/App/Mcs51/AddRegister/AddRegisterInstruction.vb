Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddRegister

Friend Class AddRegisterInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim accumulator As Integer
        Dim operand As Integer
        Dim bsaddr As Integer
        ' ADD A,Rn uses opcodes &H28 to &H2F, so subtracting &H28 gives register number 0 to 7.
        ' Only A and the PSW flags change.
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H28S
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.Rn(bsaddr)
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand))
        _simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class

End Namespace
