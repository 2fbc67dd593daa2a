Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.RotateRightThroughCarry
''' <summary>
''' RRC A: rotates right through carry; carry enters bit 7 and old bit 0 becomes the new carry.
''' </summary>
Friend Class RotateRightThroughCarry2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim dstByte As Integer
        Dim dstByteBit0 As Boolean

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Saved before the accumulator is overwritten.
        dstByteBit0 = Me._simulator.Memory.BitSegment(IDATABits.eACC.eBit0)

        If Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) Then
            dstByte = (dstByte >> 1) Or &H80
        Else
            dstByte = dstByte >> 1
        End If

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(dstByte And &HFF)

        ' Set last, so the old carry was already used above; e.g. A=&H01, C=1 gives A=&H80, C=1.
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = dstByteBit0

    End Sub
End Class
End Namespace
