Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SubtractRegisterWithBorrow
''' <summary>
''' SUBB A,Rn: one byte; the register number is encoded in the opcode.
''' </summary>
Friend Class SubtractRegisterWithBorrow2
     Inherits Mcs51.Instructions.Arithmetic.SubtractWithBorrowBase
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim rn As Integer
        Dim accunumulatorDst As Integer
        Dim register As Integer


        ' Opcodes &H98 to &H9F give register numbers 0 to 7, e.g. &H9B selects R3.
        rn = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &H98

        accunumulatorDst = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        register = Me._simulator.Memory.Rn(rn)

        ' The register's own value is the operand.
        SubtractWithBorrow(accunumulatorDst, register)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
