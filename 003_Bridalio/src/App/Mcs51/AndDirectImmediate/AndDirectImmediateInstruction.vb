Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndDirectImmediate

Friend Class AndDirectImmediateInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim accumulator As Integer
        Dim operand As Integer
        ' ANL direct,#data is three bytes: the direct address is at PC+1 and the immediate mask at
        ' PC+2. Both are read before the PC advances by 3.
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        accumulator = _simulator.Memory(bsaddr)
        operand = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
        _simulator.Memory.ProgramSegment.Programcounter += 3
        _simulator.Memory(bsaddr) = CByte((accumulator And operand) And &HFFS)
    End Sub
End Class

End Namespace
