Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.ExchangeAccumulatorWithDirect
''' <summary>
''' XCH A,direct: two bytes; swaps the accumulator with the byte at the direct address.
''' </summary>
Friend Class ExchangeAccumulatorWithDirect2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim tempDirect As Integer
        Dim tempDirectContent As Integer
        Dim tempAcc As Integer

        'get direct address
        tempDirect = Me._simulator.Memory.ProgramSegment(Me._simulator.Memory.ProgramSegment.Programcounter + 1)

        'get contents of accumulator and direct address
        tempAcc = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)

        ' Both values are read before either write, so neither is lost to the other.
        tempDirectContent = Me._simulator.Memory(tempDirect)

        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte(tempDirectContent)
        Me._simulator.Memory(tempDirect) = CByte(tempAcc)

        ' Advanced by two to skip the address byte.
        Me._simulator.Memory.ProgramSegment.Programcounter += 2
    End Sub
End Class
End Namespace
