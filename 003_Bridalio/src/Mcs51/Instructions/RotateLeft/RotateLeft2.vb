Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.RotateLeft
''' <summary>
''' RL A: rotates the accumulator left by one; the carry flag is not touched.
''' </summary>
Friend Class RotateLeft2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim dstByte As Integer

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Old bit 7 wraps into bit 0, e.g. &H81 becomes &H03.
        If Me._simulator.Memory.BitSegment(IDATABits.eACC.eBit7) Then
            dstByte = (dstByte << 1) Or 1
        Else
            dstByte = dstByte << 1
        End If

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

        ' The mask drops the bit shifted past bit 7, which would make CByte overflow.
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(dstByte And &HFF)
    End Sub
End Class
End Namespace
