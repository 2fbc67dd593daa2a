Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SubtractIndirectWithBorrow
Friend Class SubtractIndirectWithBorrow2
    Inherits Mcs51.Instructions.Arithmetic.SubtractWithBorrowBase
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim datadirect As Integer
        Dim accunumulatorDst As Integer
        Dim register As Integer

        Dim rn As Integer

        ' Opcodes &H96 and &H97 map to R0 and R1, giving 0 or 1.
        rn = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &H96

        register = Me._simulator.Memory.Rn(rn)

        accunumulatorDst = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' The register's value is an address into IDATA, not the operand itself.
        datadirect = Me._simulator.Memory.IDATASegment(register)

        SubtractWithBorrow(accunumulatorDst, datadirect)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
