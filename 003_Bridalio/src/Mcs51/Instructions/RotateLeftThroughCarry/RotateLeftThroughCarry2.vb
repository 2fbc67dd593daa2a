Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.RotateLeftThroughCarry
''' <summary>
''' RLC A: rotates left through carry, so carry enters bit 0 and old bit 7 becomes the new carry.
''' </summary>
Friend Class RotateLeftThroughCarry2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub

    Public Overrides Sub Perform()
        Dim dstByte As Integer
        Dim dstByteBit7 As Boolean

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Bit 7 is read before the accumulator is rewritten.
        dstByteBit7 = Me._simulator.Memory.BitSegment(IDATABits.eACC.eBit7)

        If Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) Then
            dstByte = (dstByte << 1) Or 1
        Else
            dstByte = dstByte << 1
        End If

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(dstByte And &HFF)

        ' Carry is written last, after its old value was shifted in; e.g. A=&H80, C=0 gives
        ' A=&H00, C=1.
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = dstByteBit7

    End Sub
End Class
End Namespace
