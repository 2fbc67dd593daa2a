Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AndCarryBit

Friend Class AndCarryBitInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

    ''' <summary>
    ''' ANL C,bit: the bit address follows the opcode. Only CY (bit &amp;HD7) is written, and the
    ''' addressed bit itself is left unchanged.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim bsaddr As Integer
        Dim bscdata As Boolean
        Dim bitValue As Boolean
        bsaddr = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        bscdata = _simulator.Memory.BitSegment(&HD7S)
        bitValue = _simulator.Memory.BitSegment(bsaddr)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        _simulator.Memory.BitSegment(&HD7S) = bscdata And bitValue
        ' Bit AND Bitadresse
        ' -------------
    End Sub
End Class

End Namespace
