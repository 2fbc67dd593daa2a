Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndImmediate

Friend Class AndImmediateInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    ''' <summary>
    ''' ANL A,#data changes only the accumulator. Unlike the addition instructions, it writes no PSW
    ''' flag.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim accumulator As Integer
        Dim operand As Integer
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.SFRSegment(&HE0S) = CByte((accumulator And operand) And &HFFS)
    End Sub
End Class

End Namespace
