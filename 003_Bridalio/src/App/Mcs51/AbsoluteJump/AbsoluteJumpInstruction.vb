Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.AbsoluteJump

Friend Class AbsoluteJumpInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Byte, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim highByte As Byte
        Dim lowByte As Byte
        highByte = CByte(((_simulator.Memory.ProgramSegment.Programcounter + 2) >> &H8S) And &HFFS)
        lowByte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        ' Opcode bits 7..5 replace address bits 10..8, and the top five bits of the PC after this
        ' two-byte instruction stay. Example: PC &H1200, opcode &HE1 and byte &H34 give &H1734.
        highByte = CByte((highByte And &HF8S) Or (CType(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter) >> 5S, Byte) And &H7S))
        _simulator.Memory.ProgramSegment.Programcounter = (CType(highByte, Integer) << &H8S) Or lowByte
    End Sub

End Class

End Namespace
