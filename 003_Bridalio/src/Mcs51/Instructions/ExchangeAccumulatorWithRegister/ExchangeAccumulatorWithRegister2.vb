Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExchangeAccumulatorWithRegister
''' <summary>
''' XCH A,Rn: one byte; swaps the accumulator with register Rn.
''' </summary>
Friend Class ExchangeAccumulatorWithRegister2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub

    Public Overrides Sub Perform()
        Dim opnumber As Integer
        Dim tempRn As Integer
        Dim acc As Integer

        ' Opcodes &HC8 to &HCF give register numbers 0 to 7.
        opnumber = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &HC8
        tempRn = Me._simulator.Memory.Rn(opnumber)
        ' The accumulator is saved before it is overwritten with the register value.
        acc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(tempRn)
        Me._simulator.Memory.Rn(opnumber) = CByte(acc)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

    End Sub
End Class
End Namespace
