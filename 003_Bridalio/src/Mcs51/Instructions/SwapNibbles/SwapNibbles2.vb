Imports Bridalio.Progstudio

Namespace Mcs51.Instructions.SwapNibbles
''' <summary>
''' SWAP A: exchanges the two nibbles of the accumulator; no flags change.
''' </summary>
Friend Class SwapNibbles2
    Inherits Global.Instructions.Mcs51Instruction
    Public Sub New(ByVal core As MCS51Simulator, ByVal opcode As Integer, ByVal opmask As Integer, ByVal n As Integer)
        MyBase.New(core, CByte(opcode), opmask, n)
    End Sub


    Public Overrides Sub Perform()
        Dim accunumulator As Integer
        Dim accunumulatorBit30 As Integer

        accunumulator = Me._simulator.Memory.SFRSegment(IDATARegister.eAcc)
        accunumulatorBit30 = accunumulator And &HF

        ' Example: &H3C becomes &HC3. The mask keeps the result within a byte for CByte.
        Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) = CByte((Me._simulator.Memory.SFRSegment(IDATARegister.eAcc) >> 4 Or accunumulatorBit30 << 4) And &HFF)

        'increase programcounter
        Me._simulator.Memory.ProgramSegment.Programcounter += 1

    End Sub
End Class
End Namespace
