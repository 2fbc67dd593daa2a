Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndDirectAccumulator

Friend Class AndDirectAccumulatorInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ANL direct,A: the result goes back to the direct address, not to A. The address and
        ' operand are read before the PC moves.
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory(bsaddr) = CByte((accumulator And operand) And &HFFS)

    End Sub
End Class

End Namespace
