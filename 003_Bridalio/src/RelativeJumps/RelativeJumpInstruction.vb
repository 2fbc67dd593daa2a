Imports Bridalio.Progstudio
Imports Instructions

Namespace RelativeJumps

Friend MustInherit Class RelativeJumpInstruction

Inherits Mcs51Instruction
Public Sub New(ByVal binstcode As MCS51Simulator, ByVal bmask As Integer, ByVal bcycles As Integer, ByVal bbytes As Integer)
MyBase.New(binstcode, CByte(bmask), bcycles, bbytes)
End Sub
 
''' <summary>
''' Reads the relative jump byte as two's complement: &amp;H7F stays 127, &amp;H80 becomes -128,
''' &amp;HFE becomes -2.
''' </summary>
Protected Shared Function ToSignedOffset(ByVal value As Byte) As Integer
    Return CType(IIf((value > &H7F), value - &H100, value), Integer)

End Function

End Class

End Namespace
