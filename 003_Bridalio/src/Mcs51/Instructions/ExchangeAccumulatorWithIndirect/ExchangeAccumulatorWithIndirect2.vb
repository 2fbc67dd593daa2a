Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExchangeAccumulatorWithIndirect
Friend Class ExchangeAccumulatorWithIndirect2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    ''' <summary>
    ''' Opcodes &amp;HC6 and &amp;HC7 select R0 or R1. Both the accumulator and the indirect byte
    ''' are read before either is written, so the swap loses nothing.
    ''' </summary>
    Public Overrides Sub Perform()
        Dim register As Integer
        Dim tempAcc As Integer
        Dim tempIData As Integer
        Dim rn As Integer

        'get register address
        rn = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter) - &HC6

        'get contents of register address
        register = Me._simulator.Memory.Rn(rn)

        'get contents of accumulator
        tempAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        'get contents of indirect address
        tempIData = Me._simulator.Memory.IDATASegment(register)


        'put content ofindirect address to accumulator
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(tempIData)

        'put contentsof accumulator to indirect address
        Me._simulator.Memory.IDATASegment(register) = CByte(tempAcc)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1
    End Sub
End Class
End Namespace
