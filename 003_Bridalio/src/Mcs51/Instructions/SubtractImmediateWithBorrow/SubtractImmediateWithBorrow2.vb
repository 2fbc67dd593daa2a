Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SubtractImmediateWithBorrow
''' <summary>
''' SUBB A,#data: two bytes; the immediate operand is the byte after the opcode.
''' </summary>
Friend Class SubtractImmediateWithBorrow2
    Inherits Mcs51.Instructions.Arithmetic.SubtractWithBorrowBase
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim datadirect As Integer
        Dim dstByte As Integer

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        datadirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)

        ' Operands are fetched relative to the current program counter, which is advanced only
        ' afterwards.
        SubtractWithBorrow(dstByte, datadirect)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 2

    End Sub
End Class
End Namespace
