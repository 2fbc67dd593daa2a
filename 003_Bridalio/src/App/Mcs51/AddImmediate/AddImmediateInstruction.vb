Imports Bridalio.Progstudio
Imports App.Mcs51.Arithmetic

Namespace App.Mcs51.AddImmediate

Friend Class AddImmediateInstruction

Inherits ArithmeticInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    ''' <summary>
    ''' ADD A,#data: the immediate byte follows the opcode, so the instruction is two bytes and the
    ''' PC advances by 2.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim accumulator As Integer
        Dim operand As Integer
        accumulator = _simulator.Memory.SFRSegment(&HE0S)
        operand = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        _simulator.Memory.SFRSegment(&HE0S) = CByte(AddWithFlags(accumulator, operand))
        _simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class

End Namespace
