Imports Bridalio.Progstudio
Imports Instructions

Namespace App.Mcs51.Calls

Friend MustInherit Class CallInstruction

Inherits Mcs51Instruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
    End Sub

''' <summary>
''' Callers advance the PC first, since the PC is pushed as the return address. SP is incremented
''' before each write, wraps at &amp;HFF, and the low byte goes first. Example: SP &amp;H07 and PC
''' &amp;H1234 leave &amp;H34 at &amp;H08 and &amp;H12 at &amp;H09.
''' </summary>
Protected Sub PushProgramCounter()

    Dim returnAddress As Integer

    returnAddress = _simulator.Memory.ProgramSegment.Programcounter
    _simulator.Memory.SFRSegment(&H81S) = CByte(((_simulator.Memory.SFRSegment(&H81S) + 1) And &HFF))
    _simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(&H81S)) = CByte((returnAddress And &HFF))
    _simulator.Memory.SFRSegment(&H81S) = CByte(((_simulator.Memory.SFRSegment(&H81S) + 1) And &HFF))
    _simulator.Memory.IDATASegment(_simulator.Memory.SFRSegment(&H81S)) = CByte(((returnAddress >> 8) And &HFF))


End Sub


End Class

End Namespace
