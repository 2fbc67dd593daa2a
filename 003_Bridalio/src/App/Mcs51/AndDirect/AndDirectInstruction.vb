Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndDirect

Friend Class AndDirectInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    ''' <summary>
    ''' ANL A,direct: the byte after the opcode is a direct address read through the Memory indexer.
    ''' The result replaces A and the flags stay unchanged.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.SFRSegment(&HE0S) = CByte((accumulator And operand) And &HFFS)

    End Sub
End Class

End Namespace
