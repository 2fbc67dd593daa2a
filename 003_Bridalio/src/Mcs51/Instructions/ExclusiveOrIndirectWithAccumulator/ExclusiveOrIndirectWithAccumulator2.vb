Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrIndirectWithAccumulator
Friend Class ExclusiveOrIndirectWithAccumulator2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim register As Integer
        Dim gemerkterAcc As Integer
        Dim paramIndirect As Integer
        Dim rn As Integer


        ' Opcodes &H66 and &H67 give 0 or 1.
        rn = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &H66
        register = Me._simulator.Memory.Rn(rn)
        gemerkterAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        ' Ri's value is used as an IDATA address.
        paramIndirect = Me._simulator.Memory.IDATASegment(register)


        ' The counter moves only after the opcode was read above, and by a single step because
        ' this instruction has no operand bytes.
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((gemerkterAcc Xor paramIndirect) And &HFF)

    End Sub
End Class
End Namespace
