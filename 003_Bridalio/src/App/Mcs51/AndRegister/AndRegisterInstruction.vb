Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndRegister

Friend Class AndRegisterInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ANL A,Rn uses opcodes &H58 to &H5F, so subtracting &H58 gives register 0 to 7. Only A
        ' changes, and this one-byte instruction advances the PC by 1.
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H58S
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.Rn(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(&HE0S) = CByte((accumulator And operand) And &HFFS)
        ' Logische UND Akku, Register
        ' ----------------------
        ' ANL A,Rn
    End Sub
End Class

End Namespace
