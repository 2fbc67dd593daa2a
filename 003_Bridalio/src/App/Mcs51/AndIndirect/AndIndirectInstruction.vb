Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndIndirect

Friend Class AndIndirectInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ANL A,@Ri uses opcodes &H56 and &H57, so subtracting &H56 selects R0 or R1. The
        ' register's content is then used as an internal RAM address.
        bsaddr = _simulator.Memory.Rn(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) - &H56S)
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.IDATASegment(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 1
        _simulator.Memory.SFRSegment(&HE0S) = CByte((accumulator And operand) And &HFFS)
        ' AUK Indirekt @R0,@R1
        ' Logische UND @Ri
        ' ----------------
        ' ANL A,@Ri
    End Sub
End Class

End Namespace
