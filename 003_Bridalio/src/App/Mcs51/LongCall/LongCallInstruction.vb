Imports Bridalio.Progstudio
Imports App.Mcs51.Calls

Namespace App.Mcs51.LongCall

Friend Class LongCallInstruction

Inherits CallInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

    Public Overrides Sub Perform()
        Dim high As Integer
        Dim low As Integer

        high = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 1)
        low = _simulator.Memory.ProgramSegment(_simulator.Memory.ProgramSegment.Programcounter + 2)
        ' The return address is the byte after this three-byte LCALL, so the PC advances before
        ' PushProgramCounter. The target bytes are read before that.
        _simulator.Memory.ProgramSegment.Programcounter += 3
        PushProgramCounter()
        _simulator.Memory.ProgramSegment.Programcounter = (((high << &H8S) Or low) And &HFFFF)
    End Sub
End Class

End Namespace
