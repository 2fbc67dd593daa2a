Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SubtractDirectWithBorrow
''' <summary>
''' SUBB A,direct: two bytes; the second byte is an address, and the byte stored there is
''' subtracted.
''' </summary>
Friend Class SubtractDirectWithBorrow
    Inherits Mcs51.Instructions.Arithmetic.SubtractWithBorrowBase
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, opcode, opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim datadirect As Integer
        Dim dstByte As Integer

        dstByte = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Read through the Memory indexer, so the operand is the data at that address.
        datadirect = Me._simulator.Memory(Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1))

        SubtractWithBorrow(dstByte, datadirect)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 2

    End Sub
End Class
End Namespace
