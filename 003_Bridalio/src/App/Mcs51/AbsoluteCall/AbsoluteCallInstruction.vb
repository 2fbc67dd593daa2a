Imports Bridalio.Progstudio
Imports App.Mcs51.Calls

Namespace App.Mcs51.AbsoluteCall

Friend Class AbsoluteCallInstruction

Inherits CallInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()

        Dim pageAddress As Integer
        Dim lowByte As Integer
        Dim target As Integer
        ' ACALL: opcode bits 7..5 become target bits 10..8.
        pageAddress = (CType(_simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter), Integer) << 3) And &H700S
        lowByte = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        _simulator.Memory.ProgramSegment.Programcounter += 2
        PushProgramCounter()
        ' The upper five bits come from the PC after the 2-byte advance. Example: at &H07FE,
        ' opcode &H11 with byte &H20 calls &H0820.
        target = _simulator.Memory.ProgramSegment.Programcounter
        target = (target And &HF800) Or pageAddress Or lowByte
        _simulator.Memory.ProgramSegment.Programcounter = target
    End Sub
End Class

End Namespace
