Imports Bridalio.Progstudio
Imports RelativeJumps

Namespace App.Mcs51.CompareJumps

Friend MustInherit Class CompareJumpInstruction

Inherits RelativeJumpInstruction

    Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
        MyBase.New(binstcode, bmask, bcycles, bbytes)
    End Sub

Protected Sub CompareAndBranch(ByVal bvalue As Byte, ByVal bcompare As Byte, ByVal boffset As Byte)


    ' The offset counts from the next instruction. Example: at &H0100, offset &HFD returns to
    ' &H0100.
    _simulator.Memory.ProgramSegment.Programcounter += 3
    If (bvalue <> bcompare) Then
        _simulator.Memory.ProgramSegment.Programcounter += ToSignedOffset(boffset)
    End If

    ' CY is set on an unsigned less-than, whether or not the branch is taken.
    _simulator.Memory.BitSegment(&HD7S) = CBool(bvalue < bcompare)

End Sub


End Class

End Namespace
