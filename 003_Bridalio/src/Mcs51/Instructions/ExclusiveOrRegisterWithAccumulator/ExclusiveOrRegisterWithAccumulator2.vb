Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrRegisterWithAccumulator
''' <summary>
''' XRL A,Rn: one byte; the register's own value is the operand.
''' </summary>
Friend Class ExclusiveOrRegisterWithAccumulator2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim register As Integer
        Dim gemerkterAcc As Integer
        Dim rn As Integer

        ' Opcodes &H68 to &H6F give register numbers 0 to 7, e.g. &H6A selects R2.
        rn = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &H68
        gemerkterAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        register = Me._simulator.Memory.Rn(rn)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((gemerkterAcc Xor register) And &HFF)
    End Sub
End Class
End Namespace
