Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndCarryNotBit

Friend Class AndCarryNotBitInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim bscdata As Boolean
        Dim bitValue As Boolean

        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        bscdata = _simulator.Memory.BitSegment(&HD7S)
        bitValue = _simulator.Memory.BitSegment(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        ' ANL C,/bit: CY keeps its value only if the addressed bit is clear. The inversion applies
        ' to the value read and is never stored back.
        _simulator.Memory.BitSegment(&HD7S) = bscdata And Not bitValue
        ' Bit AND invertierte Bitadresse
        ' ----------------------

    End Sub
End Class

End Namespace
