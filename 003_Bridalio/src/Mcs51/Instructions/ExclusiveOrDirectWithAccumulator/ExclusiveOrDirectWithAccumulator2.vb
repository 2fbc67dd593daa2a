Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrDirectWithAccumulator
''' <summary>
''' XRL A,direct: two bytes; the second byte is an address, and the byte stored there is combined
''' with A.
''' </summary>
Friend Class ExclusiveOrDirectWithAccumulator2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim paramDirect As Integer
        Dim gemerkterAcc As Integer
        Dim dstByte As Integer

        ' Address and value are both read before the program counter advances.
        paramDirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)
        gemerkterAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        dstByte = Me._simulator.Memory(paramDirect)


        Me._simulator.Memory.ProgramSegment.Programcounter += 2
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((gemerkterAcc Xor dstByte) And &HFF)

    End Sub
End Class
End Namespace
