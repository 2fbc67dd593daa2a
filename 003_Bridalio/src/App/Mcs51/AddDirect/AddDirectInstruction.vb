Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddDirect

Friend Class AddDirectInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    ''' <summary>
    ''' ADD A,direct: the byte after the opcode is a direct address, read through the Memory indexer
    ''' and not a single segment.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim accumulator As Integer
        Dim operand As Integer
        accumulator = _simulator.Memory(&HE0S)
        operand = _simulator.Memory(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1))
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand))
        _simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class

End Namespace
