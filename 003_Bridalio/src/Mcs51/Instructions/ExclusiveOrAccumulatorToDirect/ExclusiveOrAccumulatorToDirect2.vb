Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrAccumulatorToDirect
''' <summary>
''' XRL direct,A: two bytes; the result goes to the direct address and the accumulator is left
''' unchanged.
''' </summary>
Friend Class ExclusiveOrAccumulatorToDirect2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim paramDirect As Integer
        Dim gemerkterAcc As Integer
        Dim dstByte As Integer

        paramDirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)
        gemerkterAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        dstByte = Me._simulator.Memory(paramDirect)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 2

        ' The address was captured before the advance, so the write still targets the operand
        ' address. E.g. A=&H0F, byte=&HFF stores &HF0.
        Me._simulator.Memory(paramDirect) = CByte((gemerkterAcc Xor dstByte) And &HFF)

    End Sub
End Class
End Namespace
