Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.Arithmetic
''' <summary>
''' Shared SUBB logic: A = A - operand - CY, writing CY, AC and OV to PSW.
''' </summary>
Friend MustInherit Class SubtractWithBorrowBase
     Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Protected Sub SubtractWithBorrow(ByVal acumulator As Integer, ByVal operand As Integer)

        Dim carryIn As Integer
        Dim overflow As Boolean
        Dim sum As Integer

        ' Incoming carry as 0 or 1; it must be read before CY is overwritten below.
        carryIn = CInt(IIf(Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy), 1, 0))
        ' Borrow into bit 7; OV is set when it differs from the borrow out of bit 7.
        overflow = ((acumulator And &H7F) - (operand And &H7F) - carryIn) < 0
        sum = acumulator - operand - carryIn
        ' CInt(True) is -1 in VB, so CY below tests only for nonzero.
        carryIn = CInt(sum < 0)
        overflow = overflow Xor (carryIn <> 0)

        ' AC is set when the low nibble of A is below the low nibble of the operand plus the
        ' incoming carry, which CY still holds here.
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eAc) = ((acumulator And 15) - (operand And 15) - CInt(IIf(Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy), 1, 0))) < 0
        ' E.g. A=&H10, operand=&H20, CY=0: sum is -16, A becomes &HF0 and CY becomes 1.
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eCy) = carryIn <> 0
        Me._simulator.Memory.BitSegment(IDATABits.ePSW.eOv) = overflow

        'speicher Ergebnis in Akku
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(sum And &HFF)

    End Sub

End Class
End Namespace
