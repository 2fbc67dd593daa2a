Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrImmediateWithAccumulator
''' <summary>
''' XRL A,#data: two bytes; the immediate follows the opcode.
''' </summary>
Friend Class ExclusiveOrImmediateWithAccumulator2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim gemerkterAcc As Integer
        Dim paramImmediate As Integer

        gemerkterAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Fetched before the advance below, which would move PC+1 past the operand.
        paramImmediate = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)

        Me._simulator.Memory.ProgramSegment.Programcounter += 2
        ' E.g. A=&H5A, data=&HFF gives &HA5.
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((gemerkterAcc Xor paramImmediate) And &HFF)


    End Sub
End Class
End Namespace
