Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExclusiveOrImmediateToDirect
''' <summary>
''' XRL direct,#data: three bytes, with the address at PC+1 and the immediate at PC+2.
''' </summary>
Friend Class ExclusiveOrImmediateToDirect2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim paramDirect As Integer
        Dim paramImmediate As Integer
        Dim dstByte As Integer

        paramDirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)
        dstByte = Me._simulator.Memory(paramDirect)
        ' Both operands must be fetched before the program counter moves by three.
        paramImmediate = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 2)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 3

        ' The accumulator is not involved; e.g. &HAA Xor &HFF stores &H55.
        Me._simulator.Memory(paramDirect) = CByte((dstByte Xor paramImmediate) And &HFF)

    End Sub
End Class
End Namespace
