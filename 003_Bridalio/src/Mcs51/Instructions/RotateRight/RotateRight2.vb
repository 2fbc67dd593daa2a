Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.RotateRight
''' <summary>
''' RR A: rotates the accumulator right by one; the carry flag is not touched.
''' </summary>
Friend Class RotateRight2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim dstByte As Integer

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Old bit 0 wraps into bit 7, e.g. &H01 becomes &H80.
        If Me._simulator.Memory.BitSegment(IDATABits.eACC.eBit0) Then
            dstByte = (dstByte >> 1) Or &H80
        Else
            dstByte = dstByte >> 1
        End If

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(dstByte And &HFF)
    End Sub
End Class
End Namespace
